' Builds a licence-and-user management dialog from two grids: a summary with one row per product
' code in the fixed order BQ, WS, ET, AG, CE, PM, AS, and a details grid with one row per employee
' and a check column per product. DisplayDialog stores the connection settings in form fields and
' then opens the form modally. The Load handler uses those fields, loads labels, theme and company
' name, fills both grids, and then restores sort and column preferences from the registry. The
' flags bInitializeForm and bLoadInitialized are shared with other handlers of this form and are
' set in a fixed order during load. Option Strict Off lets the late-bound arithmetic and
' comparisons on Object values compile.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports System.Data.SqlClient
Partial Public Class frmUserManagment
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads and writes the same s_ConnectionString that DisplayDialog sets. Load copies it into
    ''' strConnAC once, so a value set after the form has loaded does not reach strConnAC.
    ''' </summary>
    Public Property connectionString() As String
        Get
            Return s_ConnectionString
        End Get
        Set(ByVal Value As String)
            s_ConnectionString = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns item1 minus item2, with DBNull or empty input counted as zero. For example, "10" and
    ''' "3" give 7, and "" and "4" give -4. Because the Catch is empty, any conversion error ends
    ''' the function with Integer's default result of 0.
    ''' </summary>
    Private Function ff_AvailLicenses(ByVal item1 As Object, ByVal item2 As Object) As Integer
        Try
            ' Values are converted late-bound because Option Strict is Off, so numeric strings
            ' subtract as numbers.
            If (item1 Is DBNull.Value) Or (item1 = "") Then item1 = 0
            If (item2 Is DBNull.Value) Or (item2 = "") Then item2 = 0

            Return (item1 - item2)
        Catch ex As Exception
        End Try

    End Function

    Public Property gs_prodVersion() As String
        Get
            Return s_prodVersion
        End Get
        Set(ByVal Value As String)
            s_prodVersion = Value
        End Set
    End Property
    Public Property gs_Provider() As String
        Get
            Return s_provider
        End Get
        Set(ByVal Value As String)
            s_provider = Value
        End Set
    End Property
    Public Property gs_ProdCode() As String
        Get
            Return s_ProductCode
        End Get
        Set(ByVal Value As String)
            s_ProductCode = Value
        End Set
    End Property
    ''' <summary>
    ''' Getter assigns to the property name rather than using Return, so it yields f_main.
    ''' </summary>
    Public Property gs_Main() As Form
        Get
            gs_Main = f_main
        End Get
        Set(ByVal Value As Form)
            f_main = Value
        End Set
    End Property
    ''' <summary>
    ''' The fields must be set before ShowDialog, because the Load handler raised inside ShowDialog
    ''' reads s_ConnectionString, s_ProductCode and s_prodVersion. The call blocks until the dialog
    ''' closes.
    ''' </summary>
    Public Function DisplayDialog(ByVal szConnStr As String, ByVal szVersion As String, ByVal szProvider As String, ByVal szProductCode As String, ByVal szHelpPath As String)
        s_prodVersion = szVersion
        s_ConnectionString = szConnStr
        s_provider = szProvider
        s_ProductCode = szProductCode
        ' The help path goes into gsHelpFilePath, not a field of this form.
        gsHelpFilePath = szHelpPath

        ShowDialog()
    End Function
    ''' <summary>
    ''' Fills grdSummary with seven product rows. Codes and Products are fixed text, In Use comes
    ''' from ff_GetLicTable's InUse column, Assigned is iInUse as it stands after ff_chknumOfUsers,
    ''' and License Key, Users and Available come from the licence table. Every column is typed as
    ''' String, so numbers are stored as text.
    ''' </summary>
    Private Sub fp_fillSummaryGrid()
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim strQry As String
            Dim iUsers As Integer
            Dim iInUse As Integer
            strQry = "Select ProductCode,LicKey,NumofUsers from  BQLicense;"
            ' Refreshes the form-level dtBQLicense with product codes as well as keys and user
            ' counts. Load first filled it with only two columns.
            dtBQLicense = gf_genericQueryExecute(strQry)

            Dim dtSummary As DataTable
            Dim drwnew As DataRow
            dtSummary = New DataTable
            dtSummary.Columns.Add("Codes", Type.GetType("System.String"))
            dtSummary.Columns.Add("Products", Type.GetType("System.String"))
            dtSummary.Columns.Add("License Key", Type.GetType("System.String"))
            dtSummary.Columns.Add("Users", Type.GetType("System.String"))
            dtSummary.Columns.Add("In Use", Type.GetType("System.String"))
            dtSummary.Columns.Add("Assigned", Type.GetType("System.String"))
            dtSummary.Columns.Add("Available", Type.GetType("System.String"))

            ' BeginUpdate stops the grid repainting while rows are built; EndUpdate comes after
            ' the DataSource is assigned.
            grdSummary.BeginUpdate()
            'get BQ application information
            Dim dtBQ As DataTable
            dtBQ = New DataTable
            'get licensed users, used and assigned users
            dtBQ = ff_GetLicTable("BQ")

            drwnew = dtSummary.NewRow()
            drwnew(0) = "BQ"
            drwnew(1) = "VelroVio"
            If Not dtBQ Is Nothing Then
                drwnew.Item(4) = dtBQ.Rows(0).Item("InUse")
                ' Assigned is read from iInUse after this call. Because iInUse is declared once
                ' for the whole method, each product reads it only after its own ff_chknumOfUsers
                ' call.
                ff_chknumOfUsers("BQ", iInUse, 0, True, gs_BQFlavor)
                drwnew.Item(5) = iInUse
                iUsers = ff_NullToZero(dtBQ.Rows(0).Item("NumofUsers"))

            Else
                drwnew.Item(4) = 0
                drwnew.Item(5) = 0
                iUsers = 0
            End If
            iUsers = ff_NullToZero(dtBQ.Rows(0).Item("NumofUsers"))
            ' When no licensed count is stored, the row is treated as an evaluation only if
            ' fp_checkEval agrees. It then gets a blank key, a fixed user count and Available =
            ' count minus iInUse. For example, 5 users with iInUse 2 gives 3. If fp_checkEval
            ' returns False, the key, users and available cells stay empty.
            If iUsers = 0 Then
                If fp_checkEval("BQ") = True Then
                    drwnew(2) = ""
                    drwnew(3) = 5
                    drwnew(6) = drwnew(3) - iInUse
                End If
            Else
                ' A licensed product shows the stored key, NumofUsers and the table's own Avail
                ' value, with no subtraction done here.
                drwnew(2) = dtBQ.Rows(0).Item("LicKey")
                drwnew(3) = dtBQ.Rows(0).Item("NumofUsers")
                drwnew(6) = dtBQ.Rows(0).Item("Avail")
            End If
            dtSummary.Rows.Add(drwnew)

            'get WS application information
            Dim dtWS As DataTable
            dtWS = New DataTable
            'get licensed users, used and assigned users
            dtWS = ff_GetLicTable("WS")

            drwnew = dtSummary.NewRow()
            drwnew(0) = "WS"
            drwnew(1) = "Web Suite"
            drwnew(4) = dtWS.Rows(0).Item("InUse")

            ff_chknumOfUsers("WS", iInUse, 0, True, gs_WSFlavor)
            drwnew.Item(5) = iInUse
            iUsers = ff_NullToZero(dtWS.Rows(0).Item("NumofUsers"))
            If iUsers = 0 Then
                If fp_checkEval("WS") = True Then
                    drwnew(2) = ""
                    drwnew(3) = 5
                    drwnew(6) = drwnew(3) - iInUse
                End If
            Else
                drwnew(2) = dtWS.Rows(0).Item("LicKey")
                drwnew(3) = dtWS.Rows(0).Item("NumofUsers")
                drwnew(6) = dtWS.Rows(0).Item("Avail")
            End If
            dtSummary.Rows.Add(drwnew)

            'get ET application information
            Dim dtET As DataTable
            dtET = New DataTable
            'get licensed users, used and assigned users
            dtET = ff_GetLicTable("ET")

            drwnew = dtSummary.NewRow()
            drwnew(0) = "ET"
            drwnew(1) = "ETools"
            drwnew(4) = dtET.Rows(0).Item("InUse")
            ff_chknumOfUsers("ET", iInUse, 0, True, gs_ETFlavor)
            drwnew.Item(5) = iInUse
            iUsers = ff_NullToZero(dtET.Rows(0).Item("NumofUsers"))
            If iUsers = 0 Then
                If fp_checkEval("ET") = True Then
                    drwnew(2) = ""
                    drwnew(3) = 5
                    drwnew(6) = drwnew(3) - iInUse
                End If
            Else
                drwnew(2) = dtET.Rows(0).Item("LicKey")
                drwnew(3) = dtET.Rows(0).Item("NumofUsers")
                drwnew(6) = dtET.Rows(0).Item("Avail")
            End If

            dtSummary.Rows.Add(drwnew)

            'get AG application information
            Dim dtAG As DataTable
            dtAG = New DataTable
            'get licensed users, used and assigned users
            dtAG = ff_GetLicTable("AG")

            drwnew = dtSummary.NewRow()
            drwnew(0) = "AG"
            drwnew(1) = "Agent"
            drwnew(4) = dtAG.Rows(0).Item("InUse")
            ff_chknumOfUsers("AG", iInUse, 0, True, gs_AGFlavor)
            drwnew.Item(5) = iInUse
            iUsers = ff_NullToZero(dtAG.Rows(0).Item("NumofUsers"))
            If iUsers = 0 Then
                If fp_checkEval("AG") = True Then
                    drwnew(2) = ""
                    drwnew(3) = 5
                    drwnew(6) = drwnew(3) - iInUse
                End If
            Else
                drwnew(2) = dtAG.Rows(0).Item("LicKey")
                drwnew(3) = dtAG.Rows(0).Item("NumofUsers")
                drwnew(6) = dtAG.Rows(0).Item("Avail")
            End If

            dtSummary.Rows.Add(drwnew)


            'get CE application information
            Dim dtCE As DataTable
            dtCE = New DataTable
            'get licensed users, used and assigned users
            dtCE = ff_GetLicTable("CE")

            drwnew = dtSummary.NewRow()
            drwnew(0) = "CE"
            drwnew(1) = "CE"
            drwnew(4) = dtCE.Rows(0).Item("InUse")
            ff_chknumOfUsers("CE", iInUse, 0, True, gs_CEFlavor)
            drwnew.Item(5) = iInUse
            iUsers = ff_NullToZero(dtCE.Rows(0).Item("NumofUsers"))
            If iUsers = 0 Then
                If fp_checkEval("CE") = True Then
                    drwnew(2) = ""
                    ' CE and PM use an evaluation allowance of 1 user, not the 5 used by the other
                    ' products.
                    drwnew(3) = 1
                    drwnew(6) = drwnew(3) - iInUse
                End If
            Else
                drwnew(2) = dtCE.Rows(0).Item("LicKey")
                drwnew(3) = dtCE.Rows(0).Item("NumofUsers")
                drwnew(6) = dtCE.Rows(0).Item("Avail")
            End If

            dtSummary.Rows.Add(drwnew)

            'get Palm application information
            Dim dtPM As DataTable
            dtPM = New DataTable
            'get licensed users, used and assigned users
            dtPM = ff_GetLicTable("PM")

            drwnew = dtSummary.NewRow()
            drwnew(0) = "PM"
            drwnew(1) = "Palm"
            drwnew(4) = dtPM.Rows(0).Item("InUse")
            ff_chknumOfUsers("PM", iInUse, 0, True, gs_PMFlavor)
            iUsers = ff_NullToZero(dtPM.Rows(0).Item("NumofUsers"))
            If iUsers = 0 Then
                If fp_checkEval("PM") = True Then
                    drwnew(2) = ""
                    drwnew(3) = 1
                    drwnew(6) = drwnew(3) - iInUse
                End If
            Else
                drwnew(2) = dtPM.Rows(0).Item("LicKey")
                drwnew(3) = dtPM.Rows(0).Item("NumofUsers")
                drwnew(6) = dtPM.Rows(0).Item("Avail")
            End If

            ' For PM, Assigned is written after the licence branch, unlike the other rows, but it
            ' takes the same iInUse value.
            drwnew.Item(5) = iInUse
            dtSummary.Rows.Add(drwnew)

            'get AS application information
            Dim dtAS As DataTable
            dtAS = New DataTable
            'get licensed users, used and assigned users
            dtAS = ff_GetLicTable("AS")

            drwnew = dtSummary.NewRow()
            drwnew(0) = "AS"
            drwnew(1) = "Assistant/Outlook Add-In"
            drwnew(4) = dtAS.Rows(0).Item("InUse")
            ff_chknumOfUsers("AS", iInUse, 0, True, gs_ASFlavor)
            drwnew.Item(5) = iInUse
            iUsers = ff_NullToZero(dtAS.Rows(0).Item("NumofUsers"))
            If iUsers = 0 Then
                If fp_checkEval("AS") = True Then
                    drwnew(2) = ""
                    drwnew(3) = 5
                    drwnew(6) = drwnew(3) - iInUse
                End If
            Else
                drwnew(2) = dtAS.Rows(0).Item("LicKey")
                drwnew(3) = dtAS.Rows(0).Item("NumofUsers")
                drwnew(6) = dtAS.Rows(0).Item("Avail")
            End If

            dtSummary.Rows.Add(drwnew)
            ' Binding the finished table replaces whatever the grid showed before.
            grdSummary.DataSource = dtSummary

            grdSummary.EndUpdate()

        Catch ex As Exception
            ' Any failure is only shown to the user. The Finally block always restores the cursor.
            MessageBox.Show(ex.Message)
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Closing passes False to gp_cnGlobal, the same value Load passes.
    ''' </summary>
    Private Sub frmUserManagment_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim bUMOpen As Boolean = False
        gp_cnGlobal(bUMOpen)
    End Sub

    ''' <summary>
    ''' The order matters here. Custom labels must be loaded before fp_DetailsGrid and the toolbar
    ''' captions build text from gs_Employee_CusLabels and gs_Vendor_CusLabels. bInitializeForm is
    ''' cleared just before fp_DetailsGrid, which sets it back to True when it finishes.
    ''' </summary>
    Private Sub frmUserManagment_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            Dim bUMOpen As Boolean = False
            gp_cnGlobal(bUMOpen)
            ' Snapshot of the connection string taken at load time. Later changes through
            ' connectionString do not update strConnAC.
            strConnAC = s_ConnectionString

            gp_GetVendorCustomLabel()
            gp_GetEmployeeCustomLabel()
            dtBQLicense = gf_genericQueryExecute("SELECT LicKey, NumofUsers FROM BQLicense;")

            Dim strThemeSetting As String
            ' The theme name is read from the registry and defaults to "Light Blue". A value
            ' matching none of the three cases leaves g_CurrentTheme unchanged.
            strThemeSetting = gf_GetRegSetting(REGFOLDER, "GENERAL", "Theme", "Light Blue")
            Select Case strThemeSetting
                Case "Light Blue"
                    g_CurrentTheme = VelroVioTheme.LIGHT_BLUE
                Case "Golden"
                    g_CurrentTheme = VelroVioTheme.GOLDEN
                Case "Custom"
                    g_CurrentTheme = VelroVioTheme.CUSTOM
            End Select

            Dim strQry As String = "Select CoName from Company;"
            Dim obj As Object
            obj = gf_ExecuteQueryScalar(strQry, Nothing)
            ' s_companyName is set only when the scalar query returns an object, so otherwise it
            ' keeps its previous value.
            If Not obj Is Nothing Then
                s_companyName = obj
            End If

            fp_fillSummaryGrid()

            ff_fillCombos()
            fp_FillCombos()
            fp_fillSecurityCombo()
            fp_GetReg()
            grdDetails.EndUpdate()
            grdDetails.Refresh()

            bInitializeForm = False

            fp_DetailsGrid()
            TB.Toolbars(0).DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
            TB.Toolbars(0).DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top

            bLoadInitialized = False
            Call gp_SetTabs(TBControl)

            ' The help link stays visible only when the dialog was opened for product code BQ.
            If s_ProductCode <> "BQ" Then
                lnkHelp.Visible = False
            End If
            ' The Group tool's caption and tooltip are built from the first custom employee label,
            ' for example "Employee Group".
            TB.Tools("kGroup").SharedProps.ToolTipText = gs_Employee_CusLabels(0) + " Group"
            TB.Tools("kGroup").SharedProps.Caption = gs_Employee_CusLabels(0) + " Group"

            ' Saved sort order and column preferences are applied after the details grid has its
            ' columns, because the preference call needs the band's column count.
            gp_SortFromRegistry(grdDetails, Me.Name, "RECORDSOURCECL", "RECORDSORTCL", "")
            GetRegistrySettings.gp_GetPreferences(Me.Name, grdDetails, grdDetails.DisplayLayout.Bands(0).Columns.Count, False, False)

            fp_ShowActiveOnly()

            ' cmbNSS is sized to match the EmpNSS column after preferences may have changed that
            ' column's width.
            cmbNSS.Width = grdDetails.DisplayLayout.Bands(0).Columns("EmpNSS").Width
            bEmpNSSChanged = False

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds grdDetails from the employee rows chosen by cmbViewBy and the From/To combos. Each
    ''' row gets the BQuser flag and one ff_chkApplicationUser result for each of the other six
    ''' products. The Catch also calls EndUpdate so the grid resumes painting after a failure.
    ''' </summary>
    Private Sub fp_DetailsGrid()
        Try
            Cursor.Current = Cursors.WaitCursor

            Dim dr As DataRow
            Dim dtEmployees As DataTable
            Dim dtDetails As DataTable
            Dim iRow As Integer
            Dim strView As String
            Dim strwsQry As String
            Dim strQuery As String
            Dim strAppQry As String, strQry As String, strQryET As String, strQryCE As String, strQryPM As String, strQryAS As String
            dtEmployees = New DataTable
            dtDetails = New DataTable
            grdDetails.BeginUpdate()
            strView = cmbViewBy.Text

            ' Single quotes are doubled so the IDs can sit inside SQL string literals. For
            ' example, O'Neil becomes O''Neil.
            Dim strFromID As String = Replace(cmbEmpfrom.Text, "'", "''")
            Dim strToID As String = Replace(cmbTo.Text, "'", "''")

            ' Case labels are built from the custom labels. With labels "Employee" and "Vendor",
            ' the first case matches "All Employees and Vendors". Any view text that matches no
            ' case falls back to every employee.
            Select Case strView
                Case "All " + gs_Employee_CusLabels(0) + "s and " + gs_Vendor_CusLabels(0) + "s"
                    ' A range filter is applied only when both combos have text. If either is
                    ' empty, the whole view is loaded.
                    If cmbEmpfrom.Text = "" Or cmbTo.Text = "" Then
                        strQuery = "SELECT EmployeeID, BQuser,Status,EmpNSS  FROM Employee ;"
                    Else
                        strQuery = "SELECT EmployeeID, BQuser,Status,EmpNSS  FROM Employee where EmployeeID Between '" & strFromID & "' AND '" & strToID & "';"
                    End If
                Case gs_Employee_CusLabels(0) + "s Only"
                    If cmbEmpfrom.Text = "" Or cmbTo.Text = "" Then
                        ' In these queries, isSub=0 picks employees and isSub=-1 picks vendors.
                        ' The vendor group view below uses IsSub<>0 instead.
                        strQuery = "SELECT EmployeeID, BQuser,Status,EmpNSS  FROM Employee where isSub=0;"
                    Else
                        strQuery = "SELECT EmployeeID, BQuser,Status,EmpNSS  FROM Employee where EmployeeID Between '" & strFromID & "' AND '" & strToID & "' AND isSub=0;"
                    End If
                Case gs_Vendor_CusLabels(0) + "s Only"
                    If cmbEmpfrom.Text = "" Or cmbTo.Text = "" Then
                        strQuery = "SELECT EmployeeID, BQuser,Status,EmpNSS  FROM Employee where isSub=-1;"
                    Else
                        strQuery = "SELECT EmployeeID, BQuser,Status,EmpNSS   FROM Employee where EmployeeID Between '" & strFromID & "' AND '" & strToID & "' AND isSub=-1;"
                    End If

                Case gs_Employee_CusLabels(0) + " Groups"
                    If cmbEmpfrom.Text = "" Or cmbTo.Text = "" Then
                        strQuery = "SELECT EmployeeID, BQuser,Status,EmpNSS   FROM Employee;"
                    Else
                        ' Group views join group membership and filter on the EGID range. Distinct
                        ' keeps an employee who matches more than one group in the range from
                        ' appearing twice.
                        strQuery = "SELECT Distinct Employee.EmployeeID, Employee.BQUser, Employee.Status, Employee.EmpNSS  FROM Employee LEFT JOIN employeeGroupDetail ON  employeeGroupDetail.EmployeeID=Employee.EmployeeID  WHERE EGID between '" & strFromID & "' AND '" & strToID & "' AND Employee.IsSub=0;"
                    End If

                Case gs_Vendor_CusLabels(0) + " Groups"
                    If cmbEmpfrom.Text = "" Or cmbTo.Text = "" Then
                        strQuery = "SELECT EmployeeID, BQuser,Status,EmpNSS  FROM Employee;"
                    Else
                        strQuery = "SELECT Distinct Employee.EmployeeID, Employee.BQUser,Employee.Status, Employee.EmpNSS  FROM Employee LEFT JOIN EmployeeGroupDetail ON  EmployeeGroupDetail.EmployeeID=Employee.EmployeeID  WHERE EGID between '" & strFromID & "' AND '" & strToID & "' AND Employee.IsSub<>0;"
                    End If
                Case "All assigned " + gs_Employee_CusLabels(0) + "s and " + gs_Vendor_CusLabels(0) + "s"
                    If cmbEmpfrom.Text = "" Or cmbTo.Text = "" Then
                        strQuery = "SELECT EmployeeID, BQuser,Status, EmpNSS   FROM Employee;"
                    Else
                        ' The IN list comes from the combo rows between the two selected rows, not
                        ' from a Between range.
                        strQuery = "SELECT EmployeeID, BQuser,Status, EmpNSS   FROM Employee where EmployeeID IN (" & ff_GetAssignedEmployeedinGrids() & ")"

                    End If
                Case Else
                    strQuery = "SELECT EmployeeID, BQuser,Status,EmpNSS   FROM Employee;"
            End Select
            dtEmployees = gf_genericQueryExecute(strQuery)

            dtDetails.Columns.Add("ProductsEmployees", Type.GetType("System.String"))
            dtDetails.Columns.Add("BQ", Type.GetType("System.Boolean"))
            dtDetails.Columns.Add("WS", Type.GetType("System.Boolean"))
            dtDetails.Columns.Add("ET", Type.GetType("System.Boolean"))
            dtDetails.Columns.Add("AG", Type.GetType("System.Boolean"))
            dtDetails.Columns.Add("CE", Type.GetType("System.Boolean"))
            dtDetails.Columns.Add("PM", Type.GetType("System.Boolean"))
            dtDetails.Columns.Add("AS", Type.GetType("System.Boolean"))
            dtDetails.Columns.Add("Status", Type.GetType("System.String"))

            dtDetails.Columns.Add("EmpNSS", Type.GetType("System.String"))
            ' Each of these strings pairs a product code with s_prodVersion, for example "WS"
            ' followed by the version text.
            strwsQry = "WS" & s_prodVersion
            strQryET = "ET" & s_prodVersion
            strQry = "AG" & s_prodVersion
            strQryCE = "CE" & s_prodVersion
            strQryPM = "PM" & s_prodVersion
            strQryAS = "AS" & s_prodVersion

            ' If the chosen query returned no table, every employee is loaded instead.
            If dtEmployees Is Nothing Then
                strAppQry = "SELECT EmployeeID, BQuser,Status,EmpNSS   FROM Employee;"
                dtEmployees = gf_genericQueryExecute(strAppQry)
            End If
            ' Column positions follow the table layout. Index 0 holds the EmployeeID, index 1
            ' takes BQuser directly, indexes 2 to 7 are the per-product checks, and 8 and 9 are
            ' Status and EmpNSS.
            For iRow = 0 To dtEmployees.Rows.Count - 1
                dr = dtDetails.NewRow
                dr(0) = dtEmployees.Rows(iRow)("EmployeeID")
                dr(1) = dtEmployees.Rows(iRow)("BQuser")
                dr(2) = ff_chkApplicationUser(dtEmployees.Rows(iRow)("EmployeeID"), "WS")
                dr(3) = ff_chkApplicationUser(dtEmployees.Rows(iRow)("EmployeeID"), "ET")
                dr(4) = ff_chkApplicationUser(dtEmployees.Rows(iRow)("EmployeeID"), "AG")
                dr(5) = ff_chkApplicationUser(dtEmployees.Rows(iRow)("EmployeeID"), "CE")
                dr(6) = ff_chkApplicationUser(dtEmployees.Rows(iRow)("EmployeeID"), "PM")
                dr(7) = ff_chkApplicationUser(dtEmployees.Rows(iRow)("EmployeeID"), "AS")
                dr(8) = dtEmployees.Rows(iRow)("Status")
                dr(9) = dtEmployees.Rows(iRow)("EmpNSS")
                dtDetails.Rows.Add(dr)
            Next
            grdDetails.DataSource = dtDetails

            ' Set to True only after the rows are built and bound. Load cleared it before calling
            ' this method.
            bInitializeForm = True
            grdDetails.EndUpdate()

        Catch ex As Exception
            grdDetails.EndUpdate()
            MessageBox.Show(ex.Message)
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Returns a quoted, comma-separated ID list for an SQL IN clause, taken from cmbEmpfrom's rows
    ''' between the indexes selected in the two combos. Both combos need a selected row. Both
    ''' indexes are applied to cmbEmpfrom's rows, and the Min/Max pair lets the To row come before
    ''' the From row.
    ''' </summary>
    Private Function ff_GetAssignedEmployeedinGrids() As String
        Dim i As Integer
        Dim strTo As Integer
        Dim strFrom As Integer
        Dim strEmployees As String = "'"
        strTo = cmbTo.SelectedRow.Index
        strFrom = cmbEmpfrom.SelectedRow.Index
        For i = Math.Min(strFrom, strTo) To Math.Max(strFrom, strTo)
            ' Appending & "" turns a null cell into an empty ID, and quotes inside an ID are
            ' doubled.
            strEmployees += Replace(cmbEmpfrom.Rows(i).Cells("EmployeeID").Value & "", "'", "''") & "','"

        Next

        ' The string starts with a quote and each ID adds ID plus ','. Dropping the last two
        ' characters leaves a closed list. For IDs A and B: "'" becomes "'A','B','" and then
        ' "'A','B'".
        strEmployees = strEmployees.Remove(strEmployees.Length - 2, 2)

        Return strEmployees
    End Function

    ''' <summary>
    ''' Only the License Key column is affected: entering edit mode puts the caret at the start of
    ''' the key text.
    ''' </summary>
    Private Sub grdSummary_AfterEnterEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdSummary.AfterEnterEditMode
        If grdSummary.ActiveCell.Column.Key <> "License Key" Then
            Exit Sub
        End If
        grdSummary.ActiveCell.SelStart = 0
    End Sub
End Class
