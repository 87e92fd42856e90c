' Builds and formats the licence summary and employee detail grids for user management, and works
' out licence counts for each product. For a product, ff_GetLicTable tries the edition codes E, P,
' B and L in that order against dtBQLicense and returns a one-row table for the first edition
' found. It combines the licensed seat count with assigned users from ff_chknumOfAssignedUsers and
' logged-in users from ff_LoggedUsers. grdSummary_BeforeCellDeactivate stores the active row in
' grdSummaryActiveRow, and grdSummary_BeforeRowUpdate reads that field to decide whether
' cmdUpdateGrdSummary runs, so the two events share that state. The grdDetails layout handler sets
' captions, order and a security value list for the per-employee product columns.
Imports System.ComponentModel

Partial Public Class frmUserManagment
    Inherits System.Windows.Forms.Form


    Private Sub grdSummary_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles grdSummary.InitializeLayout

        ' Applies the same colour-scheme call and arguments that grdDetails uses, so both grids
        ' look alike.
        gp_SetColorScheme(sender, 0, 0, 1, 1, 10, 0)

        ' These overrides apply to the whole summary layout: several rows can be selected at once,
        ' rows can be added and deleted, clicking a cell enters edit mode, and grouping is turned
        ' off.
        With e.Layout.Override
            .SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Extended
            .HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.Select
            .RowSelectors = Infragistics.Win.DefaultableBoolean.False
            .AllowUpdate = Infragistics.Win.DefaultableBoolean.True
            .CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.Edit
            .AllowDelete = Infragistics.Win.DefaultableBoolean.True
            .TipStyleScroll = Infragistics.Win.UltraWinGrid.TipStyle.Show
            .RowSelectorHeaderStyle = Infragistics.Win.UltraWinGrid.RowSelectorHeaderStyle.ColumnChooserButton
            .AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.WithinGroup
            .AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed
            .AllowGroupBy = Infragistics.Win.DefaultableBoolean.False
            .AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.Yes
            .HeaderAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.False
        End With

        ' Product is display only (Disabled), so users cannot change which product a summary row
        ' describes.
        e.Layout.Bands(0).Columns("Products").Header.VisiblePosition = 1
        e.Layout.Bands(0).Columns("Products").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
        e.Layout.Bands(0).Columns("Products").Header.Caption = "Product"
        e.Layout.Bands(0).Columns("Products").Width = 100
        e.Layout.Bands(0).Columns("Products").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left

        ' License Key is the only summary column shown here that is not disabled, so edits to the
        ' grid come through this column.
        e.Layout.Bands(0).Columns("License Key").Header.VisiblePosition = 3
        e.Layout.Bands(0).Columns("License Key").Header.Caption = "License Key"
        e.Layout.Bands(0).Columns("License Key").Width = 270
        e.Layout.Bands(0).Columns("License Key").CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.Edit
        e.Layout.Bands(0).Columns("License Key").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
        ' The ">" upper-cases what follows, and each "A" takes one alphanumeric character in four
        ' groups of four, so typing abcd1234efgh5678 shows as ABCD-1234-EFGH-5678.
        e.Layout.Bands(0).Columns("License Key").MaskInput = ">AAAA-AAAA-AAAA-AAAA"
        ' IncludeBoth keeps the literal hyphens and prompt characters in the stored value, on the
        ' clipboard and on screen, so the cell value is the hyphenated form and not the raw
        ' sixteen characters.
        e.Layout.Bands(0).Columns("License Key").MaskDataMode = Infragistics.Win.UltraWinMaskedEdit.MaskMode.IncludeBoth
        e.Layout.Bands(0).Columns("License Key").MaskClipMode = Infragistics.Win.UltraWinMaskedEdit.MaskMode.IncludeBoth
        e.Layout.Bands(0).Columns("License Key").MaskDisplayMode = Infragistics.Win.UltraWinMaskedEdit.MaskMode.IncludeBoth

        ' Users, In Use, Assigned and Available are counts worked out elsewhere, so they are
        ' disabled and cannot be edited in the grid.
        e.Layout.Bands(0).Columns("Users").Header.VisiblePosition = 3
        e.Layout.Bands(0).Columns("Users").Header.Caption = "Users"
        e.Layout.Bands(0).Columns("Users").Width = 35
        e.Layout.Bands(0).Columns("Users").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
        e.Layout.Bands(0).Columns("Users").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left

        e.Layout.Bands(0).Columns("In Use").Header.VisiblePosition = 4
        e.Layout.Bands(0).Columns("In Use").Header.Caption = "In Use"
        e.Layout.Bands(0).Columns("In Use").Width = 40
        e.Layout.Bands(0).Columns("In Use").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
        e.Layout.Bands(0).Columns("In Use").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left

        e.Layout.Bands(0).Columns("Assigned").Header.VisiblePosition = 5
        e.Layout.Bands(0).Columns("Assigned").Header.Caption = "Assigned"
        e.Layout.Bands(0).Columns("Assigned").Width = 45
        e.Layout.Bands(0).Columns("Assigned").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
        e.Layout.Bands(0).Columns("Assigned").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left

        e.Layout.Bands(0).Columns("Available").Header.VisiblePosition = 6
        e.Layout.Bands(0).Columns("Available").Header.Caption = "Available"
        e.Layout.Bands(0).Columns("Available").Width = 45
        e.Layout.Bands(0).Columns("Available").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
        e.Layout.Bands(0).Columns("Available").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left

        ' Codes stays in the bound data but is hidden from the user.
        e.Layout.Bands(0).Columns("Codes").Hidden = True
    End Sub

    ''' <summary>
    ''' Returns a one-row table for one product, built from the first edition found in the order E,
    ''' P, B, L. The Catch block swallows any exception, so the function then returns Nothing and
    ''' callers must allow for that.
    ''' </summary>
    Private Function ff_GetLicTable(ByVal ls_productCode As String) As DataTable
        Try
            ' Keeps the bare product code, such as "BQ", before the version is appended. It drives
            ' the BQ test below and is passed to ff_chknumOfAssignedUsers and
            ' gp_SetProductFlavorCodes.
            Dim ls_productCodeReplace = ls_productCode
            '''' in the case of BQ, we need to include E, P, L, B
            Dim iNumofAssignedUsers As Integer
            ' inumInUse is passed to ff_chknumOfAssignedUsers, but each branch overwrites it with
            ' the licensed seat count whenever LicKey is not null, and that count is what
            ' Available uses.
            Dim inumInUse As Integer
            Dim iLoggedUsers As Integer
            Dim foundRows() As DataRow
            Dim dtSummaryDetail As New DataTable
            ' Every column except Assigned is a string, so an empty string can stand for "no
            ' value" next to numbers in the same column.
            dtSummaryDetail.Columns.Add("LicKey", Type.GetType("System.String"))
            dtSummaryDetail.Columns.Add("NumofUsers", Type.GetType("System.String"))
            dtSummaryDetail.Columns.Add("InUse", Type.GetType("System.String"))
            dtSummaryDetail.Columns.Add("Avail", Type.GetType("System.String"))
            dtSummaryDetail.Columns.Add("AppCode", Type.GetType("System.String"))
            dtSummaryDetail.Columns.Add("Assigned", Type.GetType("System.Int32"))
            Dim dr As DataRow

            '-get row structure of summaryDetail datatable
            dr = dtSummaryDetail.NewRow()

            ' Appends the version so the codes become product + version + edition; for "CE" with
            ' version V the Enterprise code is "CE" & V & "E".
            ls_productCode = ls_productCode & s_prodVersion  '-9.0

            Dim s_prodCodeE = ls_productCode & "E"
            Dim s_prodCodeP = ls_productCode & "P"
            Dim s_prodCodeB = ls_productCode & "B"
            Dim s_prodCodeL = ls_productCode & "L"

            ' BQ records the chosen edition in gs_BQFlavor, while other products go through
            ' gp_SetProductFlavorCodes. BQ also requires a non-empty LicKey before an edition
            ' counts.
            If ls_productCodeReplace = "BQ" Then
                foundRows = dtBQLicense.Select("LicKey <> '' AND ProductCode = '" & s_prodCodeE & "'")
                '''' Enterprise Edition
                If foundRows.Length > 0 Then
                    dr.Item("LicKey") = ff_NullToEmpty(foundRows(0).Item("LicKey"))
                    Dim iNumofUsersLic As Integer = ff_NullToZero(foundRows(0).Item("NumofUsers"))
                    ' For Enterprise a zero or null seat count is shown as blank; the P, B and L
                    ' branches write the number, so 0 appears there.
                    If iNumofUsersLic = 0 Then
                        dr.Item("NumofUsers") = ""
                    Else
                        dr.Item("NumofUsers") = iNumofUsersLic
                    End If
                    gs_BQFlavor = "E"
                    ' Passes the bare product code and the edition letter; the assigned-user count
                    ' used for Available is read after this call.
                    ff_chknumOfAssignedUsers(ls_productCodeReplace, iNumofAssignedUsers, inumInUse, "E")
                    ' In Use shows how many BQUsers rows carry this full edition code, not the
                    ' seat count.
                    iLoggedUsers = ff_LoggedUsers(s_prodCodeE)
                    If foundRows(0).Item("LicKey") IsNot DBNull.Value Then
                        inumInUse = ff_NullToZero(foundRows(0).Item("NumofUsers"))
                    End If
                    dr.Item("InUse") = iLoggedUsers
                    ' Available is licensed seats minus assigned users; with NumofUsers 10 and 7
                    ' assigned it is 3, and it goes negative when more users are assigned than
                    ' licensed.
                    dr.Item("Avail") = inumInUse - iNumofAssignedUsers
                    dr.Item("AppCode") = s_prodCodeE
                    dr.Item("Assigned") = iNumofAssignedUsers
                    dtSummaryDetail.Rows.Add(dr)
                    Return dtSummaryDetail
                End If

                ' Falls through to Professional only when no Enterprise row with a key exists.
                foundRows = dtBQLicense.Select("LicKey <> '' AND ProductCode = '" & s_prodCodeP & "'")
                '''' Professional Edition
                If foundRows.Length > 0 Then
                    dr.Item("LicKey") = ff_NullToEmpty(foundRows(0).Item("LicKey"))
                    dr.Item("NumofUsers") = ff_NullToZero(foundRows(0).Item("NumofUsers"))
                    gs_BQFlavor = "P"
                    ff_chknumOfAssignedUsers(ls_productCodeReplace, iNumofAssignedUsers, inumInUse, "P")
                    iLoggedUsers = ff_LoggedUsers(s_prodCodeP)
                    If foundRows(0).Item("LicKey") IsNot DBNull.Value Then
                        inumInUse = ff_NullToZero(foundRows(0).Item("NumofUsers"))
                    End If
                    dr.Item("InUse") = iLoggedUsers
                    dr.Item("Avail") = inumInUse - iNumofAssignedUsers
                    dr.Item("AppCode") = s_prodCodeP
                    dr.Item("Assigned") = iNumofAssignedUsers
                    dtSummaryDetail.Rows.Add(dr)
                    Return dtSummaryDetail
                End If

                ' Business is tried third.
                foundRows = dtBQLicense.Select("LicKey <> '' AND ProductCode = '" & s_prodCodeB & "'")
                '''' Business Edition
                If foundRows.Length > 0 Then
                    dr.Item("LicKey") = ff_NullToEmpty(foundRows(0).Item("LicKey"))
                    dr.Item("NumofUsers") = ff_NullToZero(foundRows(0).Item("NumofUsers"))
                    gs_BQFlavor = "B"
                    ff_chknumOfAssignedUsers(ls_productCodeReplace, iNumofAssignedUsers, inumInUse, "B")
                    iLoggedUsers = ff_LoggedUsers(s_prodCodeB)
                    If foundRows(0).Item("LicKey") IsNot DBNull.Value Then
                        inumInUse = ff_NullToZero(foundRows(0).Item("NumofUsers"))
                    End If
                    dr.Item("InUse") = iLoggedUsers
                    dr.Item("Avail") = inumInUse - iNumofAssignedUsers
                    dr.Item("AppCode") = s_prodCodeB
                    dr.Item("Assigned") = iNumofAssignedUsers
                    dtSummaryDetail.Rows.Add(dr)
                    Return dtSummaryDetail
                End If

                ' Limited is tried last; after it only the no-licence row is left.
                foundRows = dtBQLicense.Select("LicKey <> '' AND ProductCode = '" & s_prodCodeL & "'")
                '''' Limited Edition
                If foundRows.Length > 0 Then
                    dr.Item("LicKey") = ff_NullToEmpty(foundRows(0).Item("LicKey"))
                    dr.Item("NumofUsers") = ff_NullToZero(foundRows(0).Item("NumofUsers"))
                    gs_BQFlavor = "L"
                    ff_chknumOfAssignedUsers(ls_productCodeReplace, iNumofAssignedUsers, inumInUse, "L")
                    iLoggedUsers = ff_LoggedUsers(s_prodCodeL)
                    If foundRows(0).Item("LicKey") IsNot DBNull.Value Then
                        inumInUse = ff_NullToZero(foundRows(0).Item("NumofUsers"))
                    End If

                    dr.Item("InUse") = iLoggedUsers
                    dr.Item("Avail") = inumInUse - iNumofAssignedUsers
                    dr.Item("AppCode") = s_prodCodeL
                    dr.Item("Assigned") = iNumofAssignedUsers
                    dtSummaryDetail.Rows.Add(dr)
                    Return dtSummaryDetail
                End If

                '''' No License
                dr.Item("LicKey") = ""
                ' With no licence every count is blank, Assigned is left unset, and AppCode still
                ' carries the Enterprise code so the row names a product.
                dr.Item("NumofUsers") = ""
                dr.Item("InUse") = ""
                dr.Item("Avail") = ""
                dr.Item("AppCode") = s_prodCodeE
                dtSummaryDetail.Rows.Add(dr)
                Return dtSummaryDetail
            Else
                '''' PM, CE, ET, AG
                foundRows = dtBQLicense.Select("ProductCode = '" & s_prodCodeE & "'")
                ' For products other than BQ a row matches on ProductCode alone, so an edition row
                ' with an empty key still wins, and its LicKey shows as blank through
                ' ff_NullToEmpty.
                If foundRows.Length > 0 Then
                    dr.Item("LicKey") = ff_NullToEmpty(foundRows(0).Item("LicKey"))
                    Dim iNumofUsersLic As Integer = ff_NullToZero(foundRows(0).Item("NumofUsers"))
                    If iNumofUsersLic = 0 Then
                        dr.Item("NumofUsers") = ""
                    Else
                        dr.Item("NumofUsers") = iNumofUsersLic
                    End If
                    ' Records the edition letter for this product; ff_chkApplicationUser later
                    ' builds its Misc1 match from gp_GetProductFlavorCodes.
                    gp_SetProductFlavorCodes(ls_productCodeReplace, "E")
                    ff_chknumOfAssignedUsers(ls_productCodeReplace, iNumofAssignedUsers, inumInUse, "E")
                    iLoggedUsers = ff_LoggedUsers(s_prodCodeE)
                    If foundRows(0).Item("LicKey") IsNot DBNull.Value Then
                        inumInUse = ff_NullToZero(foundRows(0).Item("NumofUsers"))
                    End If
                    dr.Item("InUse") = iLoggedUsers
                    dr.Item("Avail") = inumInUse - iNumofAssignedUsers
                    dr.Item("AppCode") = s_prodCodeE
                    dr.Item("Assigned") = iNumofAssignedUsers
                    dtSummaryDetail.Rows.Add(dr)
                    Return dtSummaryDetail
                End If

                ' Professional is tried when no Enterprise row exists for this product.
                foundRows = dtBQLicense.Select("ProductCode = '" & s_prodCodeP & "'")
                If foundRows.Length > 0 Then
                    dr.Item("LicKey") = ff_NullToEmpty(foundRows(0).Item("LicKey"))
                    dr.Item("NumofUsers") = ff_NullToZero(foundRows(0).Item("NumofUsers"))
                    gp_SetProductFlavorCodes(ls_productCodeReplace, "P")
                    ff_chknumOfAssignedUsers(ls_productCodeReplace, iNumofAssignedUsers, inumInUse, "P")
                    iLoggedUsers = ff_LoggedUsers(s_prodCodeP)
                    If foundRows(0).Item("LicKey") IsNot DBNull.Value Then
                        inumInUse = ff_NullToZero(foundRows(0).Item("NumofUsers"))
                    End If

                    dr.Item("InUse") = iLoggedUsers
                    dr.Item("Avail") = inumInUse - iNumofAssignedUsers
                    dr.Item("AppCode") = s_prodCodeP
                    dr.Item("Assigned") = iNumofAssignedUsers
                    dtSummaryDetail.Rows.Add(dr)
                    Return dtSummaryDetail
                End If

                ' Business is tried third.
                foundRows = dtBQLicense.Select("ProductCode = '" & s_prodCodeB & "'")
                If foundRows.Length > 0 Then
                    dr.Item("LicKey") = ff_NullToEmpty(foundRows(0).Item("LicKey"))
                    dr.Item("NumofUsers") = ff_NullToZero(foundRows(0).Item("NumofUsers"))
                    gp_SetProductFlavorCodes(ls_productCodeReplace, "B")
                    ff_chknumOfAssignedUsers(ls_productCodeReplace, iNumofAssignedUsers, inumInUse, "B")
                    iLoggedUsers = ff_LoggedUsers(s_prodCodeB)
                    If foundRows(0).Item("LicKey") IsNot DBNull.Value Then
                        inumInUse = ff_NullToZero(foundRows(0).Item("NumofUsers"))
                    End If
                    dr.Item("InUse") = iLoggedUsers
                    dr.Item("Avail") = inumInUse - iNumofAssignedUsers
                    dr.Item("AppCode") = s_prodCodeB
                    dr.Item("Assigned") = iNumofAssignedUsers
                    dtSummaryDetail.Rows.Add(dr)
                    Return dtSummaryDetail
                End If

                ' Limited is tried last before the no-licence row.
                foundRows = dtBQLicense.Select("ProductCode = '" & s_prodCodeL & "'")
                If foundRows.Length > 0 Then
                    dr.Item("LicKey") = ff_NullToEmpty(foundRows(0).Item("LicKey"))
                    dr.Item("NumofUsers") = ff_NullToZero(foundRows(0).Item("NumofUsers"))
                    gp_SetProductFlavorCodes(ls_productCodeReplace, "L")
                    ff_chknumOfAssignedUsers(ls_productCodeReplace, iNumofAssignedUsers, inumInUse, "L")
                    iLoggedUsers = ff_LoggedUsers(s_prodCodeL)
                    If foundRows(0).Item("LicKey") IsNot DBNull.Value Then
                        inumInUse = ff_NullToZero(foundRows(0).Item("NumofUsers"))
                    End If

                    dr.Item("InUse") = iLoggedUsers
                    dr.Item("Avail") = inumInUse - iNumofAssignedUsers
                    dr.Item("AppCode") = s_prodCodeL
                    dr.Item("Assigned") = iNumofAssignedUsers
                    dtSummaryDetail.Rows.Add(dr)
                    Return dtSummaryDetail
                End If

                '''' No License
                dr.Item("LicKey") = ""
                ' The no-licence row for other products matches the BQ case: blank values and the
                ' Enterprise code as AppCode.
                dr.Item("NumofUsers") = ""
                dr.Item("InUse") = ""
                dr.Item("Avail") = ""
                dr.Item("AppCode") = s_prodCodeE
                dtSummaryDetail.Rows.Add(dr)
                Return dtSummaryDetail
            End If

        Catch ex As Exception
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Counts logged-in users for one full edition code (product + version + edition) by matching
    ''' the Misc1 column of BQUsers.
    ''' </summary>
    Private Function ff_LoggedUsers(ByVal ProductCode As String) As Integer
        Dim sSQL As String
        Dim temp As Object
        Dim cn As System.Data.OleDb.OleDbConnection = Nothing
        ' gs_Provider picks the scalar helper. Single quotes in the code are doubled so the value
        ' stays inside the SQL string literal.
        Select Case UCase(gs_Provider)
            Case "MYSQL"
                sSQL = "SELECT Misc1 FROM (BQUsers) WHERE Misc1='" & Replace(ProductCode, "'", "''") & "';"
                temp = MySQLExecuteScalar(sSQL)
            Case Else
                sSQL = "SELECT Count(*) FROM BQUsers WHERE Misc1='" & Replace(ProductCode, "'", "''") & "';"
                ' cn is passed as Nothing, so gf_ExecuteQueryScalar is left to supply the
                ' connection.
                temp = gf_ExecuteQueryScalar(sSQL, cn)
        End Select
        ' A DBNull result counts as zero; any other result goes through CInt.
        If temp Is DBNull.Value Then Return 0 Else Return CInt(temp)

    End Function

    ''' <summary>
    ''' Returns True when webusers has at least one row for this employee whose Misc1 equals app
    ''' code + version + edition suffix, for example "CE" &amp; V &amp; "P".
    ''' </summary>
    Private Function ff_chkApplicationUser(ByVal sEmpID As String, _
                                           ByVal sAppCode As String) As Boolean
        Dim sProdIDSuffix As String
        Dim dtWebUser As New DataTable
        Dim selectedRows() As DataRow
        Dim sSQL As String = "Select * from webusers;"

        ' Loads the whole webusers table and filters it in memory with DataTable.Select, not in
        ' SQL.
        dtWebUser = gf_genericQueryExecute(sSQL)

        ' The suffix is the edition letter recorded for this app code, so the match follows the
        ' edition chosen in ff_GetLicTable.
        sProdIDSuffix = gp_GetProductFlavorCodes(sAppCode)

        selectedRows = dtWebUser.Select("EmployeeID='" & sEmpID & "' AND Misc1='" & sAppCode & s_prodVersion & sProdIDSuffix & "'")
        If selectedRows.Length > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub grdSummary_BeforeCellDeactivate(ByVal sender As Object, _
                                                ByVal e As System.ComponentModel.CancelEventArgs) Handles grdSummary.BeforeCellDeactivate
        ' Saves the row whose cell is being left, so grdSummary_BeforeRowUpdate can check that
        ' row's License Key when the row commits.
        grdSummaryActiveRow = grdSummary.ActiveRow
    End Sub

    ''' <summary>
    ''' Sets up the per-employee grid: one column per product, a Security drop-down, and one
    ''' selectable row at a time.
    ''' </summary>
    Private Sub grdDetails_InitializeLayout(ByVal sender As Object, _
                                            ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles grdDetails.InitializeLayout

        gp_SetColorScheme(sender, 0, 0, 1, 1, 10, 0) '--9.0

        ' Status and ProductsEmployees are left out of the column chooser, so users cannot hide or
        ' show them from the row-selector header.
        Me.grdDetails.DisplayLayout.Bands(0).Columns("ProductsEmployees").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
        Me.grdDetails.DisplayLayout.Bands(0).Columns("Status").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
        Me.grdDetails.DisplayLayout.GroupByBox.Hidden = True

        ' Status stays in the data but is hidden; the employee/vendor name comes first and cannot
        ' be edited.
        e.Layout.Bands(0).Columns("Status").Hidden = True
        e.Layout.Bands(0).Columns("ProductsEmployees").Header.VisiblePosition = 0
        e.Layout.Bands(0).Columns("ProductsEmployees").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
        e.Layout.Bands(0).Columns("ProductsEmployees").Header.Caption = "Employees\Vendors"

        e.Layout.Bands(0).Columns("EmpNSS").Header.VisiblePosition = 1
        e.Layout.Bands(0).Columns("EmpNSS").Header.Caption = "Security"
        ' Security cells take their choices from cmbNSS, so they edit as a drop-down over that
        ' list.
        e.Layout.Bands(0).Columns("EmpNSS").ValueList = Me.cmbNSS
        e.Layout.Bands(0).Columns("EmpNSS").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left

        e.Layout.Bands(0).Columns("BQ").Header.VisiblePosition = 2
        e.Layout.Bands(0).Columns("BQ").Header.Caption = "VelroVio"

        ' This band-level setting takes precedence over the layout-level HeaderClickAction.Default
        ' set further down, so header clicks on band 0 select.
        e.Layout.Bands(0).Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.Select

        e.Layout.Bands(0).Columns("WS").Header.VisiblePosition = 3
        e.Layout.Bands(0).Columns("WS").Header.Caption = "Web Suite"

        e.Layout.Bands(0).Columns("ET").Header.VisiblePosition = 4
        e.Layout.Bands(0).Columns("ET").Header.Caption = "eTools"

        e.Layout.Bands(0).Columns("AG").Header.VisiblePosition = 5
        e.Layout.Bands(0).Columns("AG").Header.Caption = "Agent"

        e.Layout.Bands(0).Columns("CE").Header.VisiblePosition = 6
        e.Layout.Bands(0).Columns("CE").Header.Caption = "CE"

        e.Layout.Bands(0).Columns("PM").Header.VisiblePosition = 7
        e.Layout.Bands(0).Columns("PM").Header.Caption = "Palm"

        e.Layout.Bands(0).Columns("AS").Header.VisiblePosition = 8
        e.Layout.Bands(0).Columns("AS").Header.Caption = "Assistant/Outlook Add-In"
        '/-9.0


        With e.Layout.Override
            ' Unlike the summary grid, only one employee row can be selected at a time, and row
            ' selectors are shown.
            .SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Single
            .HeaderAppearance.TextHAlign = Infragistics.Win.HAlign.Center
            .RowSelectors = Infragistics.Win.DefaultableBoolean.True
            .AllowUpdate = Infragistics.Win.DefaultableBoolean.True
            .CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.Edit
            .AllowDelete = Infragistics.Win.DefaultableBoolean.True
            .AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.Yes
            .TipStyleScroll = Infragistics.Win.UltraWinGrid.TipStyle.Show
            .RowSelectorHeaderStyle = Infragistics.Win.UltraWinGrid.RowSelectorHeaderStyle.ColumnChooserButton
            .AllowGroupBy = Infragistics.Win.DefaultableBoolean.False
            .HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.Default
        End With
    End Sub

    ''' <summary>
    ''' Stops the summary row from committing when the saved active row has a null or blank License
    ''' Key; otherwise it hands off to cmdUpdateGrdSummary.
    ''' </summary>
    Private Sub grdSummary_BeforeRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelableRowEventArgs) Handles grdSummary.BeforeRowUpdate
        ' Checks grdSummaryActiveRow, which grdSummary_BeforeCellDeactivate set, rather than
        ' e.Row.
        If grdSummaryActiveRow.Cells("License Key").Value Is DBNull.Value Then
            e.Cancel = True
            Exit Sub
        ElseIf CType(grdSummaryActiveRow.Cells("License Key").Value, String).Trim = "" Then
            e.Cancel = True
            Exit Sub
        End If
        ' Runs only when the key has some content after trimming.
        Call cmdUpdateGrdSummary()

    End Sub
End Class
