' Works out the bill rate and cost rate for one time entry from one of three sources: a fee
' schedule detail row, the activity row, or the employee row. The caller assigns ProjectTable,
' ActivityTable and EmployeeTable (each setter also takes its ID from row 0), sets IsOverTime and
' the ignore flag, and then calls one of the GetRates overloads. GetRates chooses a fee schedule
' ID from the project's FSID and FSID2 columns, asking gf_GetCorrectFSID whenever FSID2 is set,
' and tries GetRatesFromFeeSchedule first. If no schedule row matches, or no schedule ID results,
' ACRateSwitch = -1 sends it to the activity table and any other value sends it to the employee
' table. Every path writes into the shared _BillRate and _CostRate fields, and many branches
' assign them only when a value is present.
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports ADODB
Namespace BQTimeEntry
Public Class RatesForTimeEntry

    ''' <summary>
    ''' Used only by the fee schedule query. gf_GetCorrectFSID and the scalar lookups run against
    ''' cnGlobal or helper functions instead.
    ''' </summary>
    Dim _connection As OleDb.OleDbConnection = Nothing
    Private _IsOT As Boolean = False
    ''' <summary>
    ''' When both this and IsOverTime are true, the activity and employee fallbacks use
    ''' straight-time columns. The fee schedule path never reads this flag.
    ''' </summary>
    Private _IGNORE_OTRatesFor_COMP_VAC_SICK_HOL As Boolean = False
    ''' <summary>
    ''' GetRates never resets these two fields. A branch that skips an assignment therefore leaves
    ''' the value from an earlier call on the same instance.
    ''' </summary>
    Private _BillRate As Double = 0
    Private _CostRate As Double = 0
    Private _EmployeeID As String = String.Empty
    Private _ProjectID As String = String.Empty
    Private _ActivityID As String = String.Empty

    Private _ProjectTable As DataTable = Nothing
    Private _ActivityTable As DataTable = Nothing
    Private _EmployeeTable As DataTable = Nothing

    ''' <summary>
    ''' Scratch string shared by the fallback methods. It holds a column value converted to text so
    ''' that an empty string can stand for "no value".
    ''' </summary>
    Private ls_TempRate As String = String.Empty
    ''' <summary>
    ''' Filled by GetRates from the project's FSID column, with DBNull becoming an empty string.
    ''' </summary>
    Dim _FSID As String = String.Empty
    ''' <summary>
    ''' Filled by GetRates from the project's FSID2 column, with DBNull becoming an empty string.
    ''' </summary>
    Dim _DFSID As String = String.Empty

    Public Property [IsOverTime]() As Boolean
        Get
            Return _IsOT
        End Get
        Set(ByVal value As Boolean)
            _IsOT = value
        End Set
    End Property

    Public ReadOnly Property [BillRate]() As Double
        Get
            Return _BillRate
        End Get
    End Property

    Public ReadOnly Property [CostRate]() As Double
        Get
            Return _CostRate
        End Get
    End Property
    Public Property [IGNORE_OTRatesFor_COMP_VAC_SICK_HOL]() As Boolean
        Get
            Return _IGNORE_OTRatesFor_COMP_VAC_SICK_HOL
        End Get
        Set(ByVal value As Boolean)
            _IGNORE_OTRatesFor_COMP_VAC_SICK_HOL = value
        End Set
    End Property
    Public Property [ProjectTable]() As DataTable
        Get
            Return _ProjectTable
        End Get
        Set(ByVal value As DataTable)
            _ProjectTable = value
            ' The setter needs a table with at least one row and a ProjectID column. Only row 0 is
            ' ever used.
            _ProjectID = CStr(_ProjectTable.Rows(0).Item("ProjectID"))
        End Set
    End Property
    Public Property [ActivityTable]() As DataTable
        Get
            Return _ActivityTable
        End Get
        Set(ByVal value As DataTable)
            _ActivityTable = value
            ' Must be assigned before GetRates, because the fee schedule query filters on this ID.
            _ActivityID = CStr(_ActivityTable.Rows(0).Item("ActivityID"))
        End Set
    End Property
    Public Property [EmployeeTable]() As DataTable
        Get
            Return _EmployeeTable
        End Get
        Set(ByVal value As DataTable)
            _EmployeeTable = value
            ' The employee ID from row 0 feeds both the fee schedule query and the cost rate
            ' lookup by employee.
            _EmployeeID = CStr(_EmployeeTable.Rows(0).Item("EmployeeID"))
        End Set
    End Property
    Public Sub New(ByVal connection As OleDb.OleDbConnection)
        _connection = connection
    End Sub

    ''' <summary>
    ''' Looks up the fee schedule detail rows for this schedule, activity and employee, and derives
    ''' the rates from the first row returned. It returns False only when no row matches. It returns
    ''' True in every other case, including early exits that leave _CostRate unchanged.
    ''' </summary>
    Private Function GetRatesFromFeeSchedule(ByVal FSID As String) As Boolean

        Dim fsdDa As OleDbDataAdapter
        Dim fsdDs As DataSet

        Dim FSBR_Markup As String = String.Empty
        Dim FSDirectMulti As String = String.Empty
        Dim FSCostRate As String = String.Empty
        Dim FSBillRate As String = String.Empty
        Dim FSOTMulti As String = String.Empty
        Dim OTBillRate As String = String.Empty


        FSDirectMulti = String.Empty
        FSBR_Markup = String.Empty


        Dim SQLString As String = String.Empty

        ' A detail row matches when its own ActivityID or its activity group contains the
        ' activity, and likewise for the employee. EmpBillRate and EmpCostRate come through the
        ' employee group, and EmpCostRate is already multiplied by OverheadFactor.
        ' DirectEmpBillRate and EmpOTCostRate come from the employee named directly on the detail
        ' row.
        SQLString = "SELECT fsd.FSID, fsd.ActivityID, fsd.FSBillRate, fsd.FSCostRate, fsd.FSOTMulti, "
        SQLString &= "fsd.EmployeeID, fsd.FSDirectMulti, fsd.EGID, fsd.AGID, fsd.FSBRMarkup, fsd.FSMinHours, "
        SQLString &= "ActivityGroupDetail.ActivityID , EmployeeGroupDetail.EmployeeID, "
        SQLString &= "Employee.EmpBillRate AS EmpBillRate, Employee.EmpCostRate*Employee.OverheadFactor AS EmpCostRate,  "
        SQLString &= "Employee.EmpOTBillRate, Employee_1.EmpBillRate AS DirectEmpBillRate, Employee_1.EmpOTCostRate*Employee_1.OverheadFactor AS EmpOTCostRate "
        SQLString &= " FROM Employee RIGHT JOIN (((FeeScheduleDetail AS fsd LEFT JOIN ActivityGroupDetail "
        SQLString &= "ON fsd.AGID = ActivityGroupDetail.AGID) LEFT JOIN EmployeeGroupDetail ON "
        SQLString &= "fsd.EGID = EmployeeGroupDetail.EGID) LEFT JOIN Employee AS Employee_1 ON "
        SQLString &= "fsd.EmployeeID = Employee_1.EmployeeID) ON "
        SQLString &= "Employee.EmployeeID = EmployeeGroupDetail.EmployeeID "
        SQLString &= " WHERE ((FSID = ?) "
        SQLString &= " AND ((fsd.ActivityID = ? OR "
        SQLString &= "ActivityGroupDetail.ActivityID = ?) AND "
        SQLString &= "(fsd.EmployeeID = ? OR "
        SQLString &= "EmployeeGroupDetail.EmployeeID = ?)));"


        fsdDs = New DataSet
        fsdDa = New OleDbDataAdapter
        Dim fsdCmd As New OleDbCommand(SQLString, _connection)
        ' OLE DB binds ? placeholders by position, not by name. These five values must stay in the
        ' order FSID, activity, activity, employee, employee.
        fsdCmd.Parameters.AddWithValue("@FSID", FSID)
        fsdCmd.Parameters.AddWithValue("@ActivityID1", _ActivityID.Trim)
        fsdCmd.Parameters.AddWithValue("@ActivityID2", _ActivityID.Trim)
        fsdCmd.Parameters.AddWithValue("@EmployeeID1", _EmployeeID.Trim)
        fsdCmd.Parameters.AddWithValue("@EmployeeID2", _EmployeeID.Trim)

        fsdDa.SelectCommand = fsdCmd
        fsdDa.Fill(fsdDs, "FSDetail")

        If fsdDs.Tables("FSDetail").Rows.Count = 0 Then
            Return False
        End If

        With fsdDs.Tables("FSDetail")
            ' Appending "" turns a DBNull column into an empty string. The branches below can then
            ' test for a missing value with = "".
            FSBillRate = (.Rows(0).Item("FSBillRate")) & ""
            FSCostRate = (.Rows(0).Item("FSCostRate")) & ""
            FSOTMulti = (.Rows(0).Item("FSOTMulti")) & ""
            FSDirectMulti = (.Rows(0).Item("FSDirectMulti")) & ""
            FSBR_Markup = (.Rows(0).Item("FSBRMarkup")) & ""

            If FSBillRate <> "" Then
                If _IsOT = True Then
                    ' Overtime with a nonzero multiplier scales both rates. For example,
                    ' FSBillRate 100 and FSOTMulti 1.5 give a bill rate of 150.
                    If Not FSOTMulti = "" And Not FSOTMulti = "0" Then
                        OTBillRate = (.Rows(0).Item("FSBillRate")) & ""
                        If OTBillRate = "" Then
                            OTBillRate = CStr(.Rows(0).Item("DirectEmpBillRate"))
                        End If
                        _BillRate = CDec(CDbl(OTBillRate) * CDbl((.Rows(0).Item("FSOTMulti"))))
                        FSCostRate = (.Rows(0).Item("FSCostRate")) & ""

                        ' With no schedule cost rate, the overtime cost rate of the directly
                        ' linked employee is used, and that value already includes the overhead
                        ' factor.
                        If FSCostRate = "" Then
                            FSCostRate = .Rows(0).Item("EmpOTCostRate") & ""
                        End If

                        FSCostRate = Trim(FSCostRate) & ""
                        ' If no cost source has a value, the method returns early with the bill
                        ' rate set and _CostRate left as it was.
                        If FSCostRate = "" Then
                            Return True
                        End If

                        ' For example, a cost rate of 40 with FSOTMulti 1.5 gives 60.
                        _CostRate = CDec(CDbl(FSCostRate) * CDbl((.Rows(0).Item("FSOTMulti"))))
                    Else
                        ' Overtime with an empty or "0" multiplier uses the plain schedule rates,
                        ' with no fallback for a zero cost rate.
                        _BillRate = CDec(.Rows(0).Item("FSBillRate"))

                        If IsDBNull(.Rows(0).Item("FSCostRate")) = False Then
                            _CostRate = CDec(.Rows(0).Item("FSCostRate"))
                        End If
                    End If
                Else
                    _BillRate = CDec(.Rows(0).Item("FSBillRate"))

                    If IsDBNull(.Rows(0).Item("FSCostRate")) = False Then
                        ' A schedule cost rate of 0 is treated as unset. The group employee's cost
                        ' rate (with overhead) is used first, and a direct Employee.EmpCostRate
                        ' lookup is used otherwise.
                        If CDec(.Rows(0).Item("FSCostRate")) = 0 Then
                            If IsDBNull(.Rows(0).Item("EmpCostRate")) = False Then
                                _CostRate = CDec(.Rows(0).Item("EmpCostRate"))
                            Else
                                Dim ls_cost As String = "SELECT EmpCostRate FROM Employee WHERE EmployeeID = '" & Replace(_EmployeeID.Trim, "'", "''") & "';"
                                Dim ls_costRate As String = gf_ExecuteQueryScalar(ls_cost)
                                If ls_costRate <> 0 Then
                                    _CostRate = ls_costRate
                                Else
                                    _CostRate = 0
                                End If
                                ' On projects that take rates from the activity, a non-empty
                                ' AC_CostRate then overrides the employee cost found just above.
                                If _ProjectTable.Rows(0).Item("ACRateSwitch") = -1 Then
                                    ls_TempRate = _ActivityTable.Rows(0).Item("AC_CostRate").ToString
                                    If ls_TempRate <> "" Then
                                        _CostRate = (CDec(ls_TempRate))
                                    End If
                                End If
                            End If
                        Else
                            _CostRate = (CDec(.Rows(0).Item("FSCostRate")))
                        End If
                    Else
                        ' A null schedule cost rate falls back to the group employee's cost rate.
                        ' If that is also null, _CostRate is left unchanged.
                        If IsDBNull(.Rows(0).Item("EmpCostRate")) = False Then
                            _CostRate = CDec(.Rows(0).Item("EmpCostRate"))
                        End If
                    End If
                End If
            Else
                ' The schedule has no bill rate. Overtime here requires only a non-empty
                ' multiplier, so a multiplier of "0" gives a bill rate of 0.
                If _IsOT = True And Not FSOTMulti = "" Then
                    OTBillRate = (.Rows(0).Item("FSBillRate")) & ""
                    If OTBillRate = "" Then
                        ' FSBillRate is empty on this path, so the overtime base is always the
                        ' group employee's bill rate. For example, 80 × 1.5 gives 120.
                        OTBillRate = CStr(.Rows(0).Item("EmpBillRate"))
                    End If
                    _BillRate = CDec(CDbl(OTBillRate) * CDbl((.Rows(0).Item("FSOTMulti"))))
                    FSCostRate = (.Rows(0).Item("FSCostRate")) & ""

                    If FSCostRate = "" Then
                        FSCostRate = .Rows(0).Item("EmpOTCostRate") & ""
                    End If

                    FSCostRate = Trim(FSCostRate) & ""
                    If FSCostRate = "" Then
                        Return True
                    End If

                    _CostRate = CDec(CDbl(FSCostRate) * CDbl((.Rows(0).Item("FSOTMulti"))))
                Else
                    'employeeBillRate Markup
                    If FSBR_Markup <> "" Then
                        ' The markup is checked first, so it wins when both factors are filled in.
                        ' For example, EmpBillRate 80 × FSBRMarkup 1.25 gives 100.
                        _BillRate = CDec(CDbl(.Rows(0).Item("EmpBillRate")) * CDbl(.Rows(0).Item("FSBRMarkup")))
                        'employeeCostRate multiplier
                    ElseIf FSDirectMulti <> "" Then
                        ' EmpCostRate already carries the overhead factor. For example, a cost of
                        ' 30 × overhead 1.2 = 36, and 36 × multiplier 3 gives a bill rate of 108.
                        ' If neither factor is set, _BillRate keeps its previous value.
                        _BillRate = CDec(CDbl(.Rows(0).Item("EmpCostRate")) * CDbl(.Rows(0).Item("FSDirectMulti")))
                    End If

                    ' The cost rate follows the straight-time rule above: a 0 or null schedule
                    ' cost falls back to the group employee's cost. There is no direct lookup and
                    ' no activity override on this path.
                    If IsDBNull(.Rows(0).Item("FSCostRate")) = False Then
                        If CDec(.Rows(0).Item("FSCostRate")) = 0 Then
                            If IsDBNull(.Rows(0).Item("EmpCostRate")) = False Then _CostRate = CDec(.Rows(0).Item("EmpCostRate"))
                        Else
                            _CostRate = CDec(.Rows(0).Item("FSCostRate"))
                        End If
                    Else
                        If IsDBNull(.Rows(0).Item("EmpCostRate")) = False Then
                            _CostRate = CDec(.Rows(0).Item("EmpCostRate"))
                        End If
                    End If
                End If

            End If

        End With ' fsdDs.tables("FSDetail")

        Return True

    End Function

    ''' <summary>
    ''' Takes the rates from the activity row. The ElseIf condition covers every case the If does
    ''' not, so exactly one branch runs.
    ''' </summary>
    Private Sub GetRatesFromActivityTable()

        If _IsOT = True And _IGNORE_OTRatesFor_COMP_VAC_SICK_HOL = False Then
            ' An empty OTBR sets the bill rate to 0 instead of keeping the previous value. Empty
            ' columns elsewhere in this method leave the field untouched.
            ls_TempRate = _ActivityTable.Rows(0).Item("OTBR").ToString
            If ls_TempRate <> "" Then
                _BillRate = (CDec(ls_TempRate))
            Else
                _BillRate = 0
            End If
            ls_TempRate = _ActivityTable.Rows(0).Item("AC_CostRate").ToString
            If ls_TempRate <> "" Then
                _CostRate = (CDec(ls_TempRate))
            End If
        ElseIf (_IsOT = True And _IGNORE_OTRatesFor_COMP_VAC_SICK_HOL = True) Or _IsOT = False Then
            ls_TempRate = _ActivityTable.Rows(0).Item("AC_BillRate").ToString
            If ls_TempRate <> "" Then
                _BillRate = (CDec(ls_TempRate))
            End If
            ls_TempRate = _ActivityTable.Rows(0).Item("AC_CostRate").ToString
            If ls_TempRate <> "" Then
                _CostRate = (CDec(ls_TempRate))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Takes the rates from the employee row. In both branches the cost rate is then multiplied by
    ''' OverHeadFactor, with a null factor treated as 1.
    ''' </summary>
    Private Sub GetRatesFromEmployeeTable()

        If _IsOT = True And _IGNORE_OTRatesFor_COMP_VAC_SICK_HOL = False Then
            ' IIf maps DBNull to 0, so a null and a zero overtime bill rate both fall back to
            ' EmpBillRate.
            ls_TempRate = IIf(_EmployeeTable.Rows(0).Item("EmpOTBillRate") Is System.DBNull.Value, 0, _EmployeeTable.Rows(0).Item("EmpOTBillRate"))
            If ls_TempRate <> "" And ls_TempRate <> "0" Then
                _BillRate = (CDec(ls_TempRate))
            Else
                ls_TempRate = _EmployeeTable.Rows(0).Item("EmpBillRate").ToString
                If ls_TempRate <> "" Then
                    _BillRate = (CDec(ls_TempRate))
                End If
            End If
            ls_TempRate = IIf(_EmployeeTable.Rows(0).Item("EmpOTCostRate") Is System.DBNull.Value, 0, _EmployeeTable.Rows(0).Item("EmpOTCostRate"))
            If ls_TempRate <> "" And ls_TempRate <> "0" Then
                _CostRate = (CDec(ls_TempRate))
            Else
                ls_TempRate = _EmployeeTable.Rows(0).Item("EmpCostRate").ToString
                If ls_TempRate <> "" Then
                    _CostRate = (CDec(ls_TempRate))
                End If
            End If
            ' For example, with EmpOTCostRate null, EmpCostRate 30 and OverHeadFactor 1.2, the
            ' cost rate becomes 36.
            _CostRate = _CostRate * IIf(_EmployeeTable.Rows(0).Item("OverHeadFactor") Is System.DBNull.Value, 1, _EmployeeTable.Rows(0).Item("OverHeadFactor"))
        ElseIf (_IsOT = True And _IGNORE_OTRatesFor_COMP_VAC_SICK_HOL = True) Or _IsOT = False Then
            ls_TempRate = _EmployeeTable.Rows(0).Item("EmpBillRate").ToString
            If ls_TempRate <> "" Then
                _BillRate = (CDec(ls_TempRate))
            End If
            ls_TempRate = _EmployeeTable.Rows(0).Item("EmpCostRate").ToString
            If ls_TempRate <> "" Then
                _CostRate = (CDec(ls_TempRate))
            End If
            _CostRate = _CostRate * IIf(_EmployeeTable.Rows(0).Item("OverHeadFactor") Is System.DBNull.Value, 1, _EmployeeTable.Rows(0).Item("OverHeadFactor"))
        End If


    End Sub

    ''' <summary>
    ''' Runs the same rate selection as the parameterless GetRates, and also copies the results into
    ''' the two ByRef arguments.
    ''' </summary>
    Public Sub GetRates(ByRef BillRate As Double, ByRef CostRate As Double)
        Dim ls_fsID As String = String.Empty
        Dim retainPaid As Double = 0
        retainPaid = IIf(IsDBNull(_ProjectTable.Rows(0).Item("calc_RetainerPaid")), 0.0, _ProjectTable.Rows(0).Item("calc_RetainerPaid")) - IIf(IsDBNull(_ProjectTable.Rows(0).Item("ProjectRetainApply")), 0.0, _ProjectTable.Rows(0).Item("ProjectRetainApply"))


        ' DBNull becomes an empty string, so the tests below only need to compare against
        ' String.Empty.
        _FSID = IIf(IsDBNull(_ProjectTable.Rows(0).Item("FSID")), String.Empty, _ProjectTable.Rows(0).Item("FSID"))
        _DFSID = IIf(IsDBNull(_ProjectTable.Rows(0).Item("FSID2")), String.Empty, _ProjectTable.Rows(0).Item("FSID2"))
        'Always check to see if there are 2 FSID.
        'If so, then we return db single FSID after checking whether we should use single FSID instead
        If (_FSID.Equals(String.Empty) = False And _DFSID.Equals(String.Empty) = False) Then
            ' When FSID2 is set, the choice is left to gf_GetCorrectFSID. That function re-reads
            ' FSID and FSID2 from the database by ProjectID and may return either one, or an empty
            ' string.
            ls_fsID = gf_GetCorrectFSID(_ProjectTable.Rows(0).Item("ProjectID"))
            'If we have single FSID and no db FSID. Assign single FSID
        ElseIf (_FSID.Equals(String.Empty) = False And _DFSID.Equals(String.Empty) = True) Then
            ls_fsID = _FSID
            'If we have db FSID only and no signle FSID, then we cheeck whether we should use db FSID instead. 
        ElseIf (_FSID.Equals(String.Empty) = True And _DFSID.Equals(String.Empty) = False) Then
            ls_fsID = gf_GetCorrectFSID(_ProjectTable.Rows(0).Item("ProjectID"))
        End If

        ' An empty ID skips the fee schedule entirely. This happens when the project has no
        ' schedule, or when gf_GetCorrectFSID returned nothing.
        If ls_fsID.Length > 0 Then
            If GetRatesFromFeeSchedule(ls_fsID) = False Then
                ' ACRateSwitch = -1 (True in VB) chooses activity rates. Every other value chooses
                ' employee rates.
                If _ProjectTable.Rows(0).Item("ACRateSwitch") = -1 Then
                    GetRatesFromActivityTable()
                Else
                    GetRatesFromEmployeeTable()
                End If
            End If
        Else
            If _ProjectTable.Rows(0).Item("ACRateSwitch") = -1 Then
                GetRatesFromActivityTable()
            Else
                GetRatesFromEmployeeTable()
            End If
        End If

        ' The values are copied out after whichever source ran. They may still hold results from
        ' an earlier call if that source skipped an assignment.
        BillRate = _BillRate
        CostRate = _CostRate

    End Sub

    ''' <summary>
    ''' Returns FSID2 only when the project's delay trigger has been reached, and FSID (possibly
    ''' empty) otherwise. If FSID2 is empty it returns FSID without checking any trigger.
    ''' </summary>
    Public Function gf_GetCorrectFSID(ByVal pProjectID As String) As String

        Dim qr_Two As DataTable, qr_One As DataTable

        Dim ls_SQL As String

        Dim ls_cType, ls_which, ls_FSID, ls_BillFreq As String
        Dim DelayFSTType As Short
        Dim DelayFSValue, BSRAmount As Decimal
        ' Single quotes are doubled because the ID is placed inside SQL string literals below.
        Dim ls_ProjectID As String = Replace(pProjectID, "'", "''")

        ls_FSID = ""


        ls_SQL = "SELECT FSID, FSID2 FROm Project WHERE ProjectID = '" & ls_ProjectID & "';"

        qr_One = gf_GetDataTable(cnGlobal, ls_SQL, 0, 1, 1, False)

        If Not qr_One Is Nothing Then
            ' A non-Nothing result is assumed to contain at least one row.
            ls_FSID = qr_One.Rows(0).Item("FSID") & ""
            ls_which = qr_One.Rows(0).Item("FSID2") & ""

            ' When the project has neither schedule ID, the result is empty and the caller falls
            ' back to the activity or employee rates.
            If ls_FSID = "" And ls_which = "" Then
                Return String.Empty
            End If

            If ls_which <> "" Then
                ls_SQL = "SELECT DelayFSTriggerType, DelayFSTriggerValue,ProjectBillSchedFreq,ProjectBillSchedRecurrAmt,ProjectConType "
                ls_SQL = ls_SQL & "FROM Project WHERE ProjectID = '" & ls_ProjectID & "';"
                qr_Two = gf_GetDataTable(cnGlobal, ls_SQL, 0, 1, 1, False)

                If Not qr_Two Is Nothing Then
                    ls_BillFreq = qr_Two.Rows(0).Item("ProjectBillSchedFreq") & ""
                    ls_cType = qr_Two.Rows(0).Item("ProjectConType") & ""

                    If Not IsDBNull(qr_Two.Rows(0).Item("ProjectBillSchedRecurrAmt")) Then
                        BSRAmount = CDec(qr_Two.Rows(0).Item("ProjectBillSchedRecurrAmt"))
                    Else
                        BSRAmount = 0.0
                    End If
                    If Not IsDBNull(qr_Two.Rows(0).Item("DelayFSTriggerType")) Then
                        DelayFSTType = CShort(qr_Two.Rows(0).Item("DelayFSTriggerType"))
                    Else
                        DelayFSTType = 0
                    End If

                    ' A null trigger value defaults to the recurring billing amount when the
                    ' trigger type is 0, and to 0 for any other type.
                    If Not IsDBNull(qr_Two.Rows(0).Item("DelayFSTriggerValue")) Then
                        DelayFSValue = CDec(qr_Two.Rows(0).Item("DelayFSTriggerValue"))
                    ElseIf DelayFSTType = 0 Then
                        DelayFSValue = BSRAmount
                    Else
                        DelayFSValue = 0.0
                    End If

                    ' With no recurring amount, the trigger value serves as the threshold for type
                    ' 1. For example, with BSRAmount null and DelayFSValue 5000, a billed total of
                    ' 6000 selects FSID2.
                    If BSRAmount = 0 And DelayFSValue > 0 Then
                        BSRAmount = DelayFSValue
                    End If

                    Select Case DelayFSTType
                        'Gross Labor Cost
                        Case 1
                            ' Sums hours × bill rate over the project's time entries where TEBill
                            ' = -1 and TEBillStatus is 'N', null or empty.
                            ls_SQL = "SELECT SUM(TEHours*TEBillRate) FROM TimeEntry "
                            ls_SQL = ls_SQL & "WHERE (TEBill = -1) AND (ProjectID = '" & ls_ProjectID & "') "
                            ls_SQL = ls_SQL & "AND ((TEBillStatus = 'N') OR (TEBillStatus is Null) OR (TEBillStatus = ''));"

                            ' The sum is stored back into ls_cType. An empty result leaves ls_FSID
                            ' as the primary schedule.
                            ls_cType = gf_ExecuteQueryScalar(ls_SQL)

                            If ls_cType <> "" Then
                                If CDbl(ls_cType) >= CDbl(BSRAmount) Then
                                    ls_FSID = ls_which
                                End If
                            End If
                        'Units Posted
                        Case 2
                            ' Type 2 compares total hours with DelayFSValue. If that value was
                            ' null, it is 0, so any non-empty sum selects FSID2.
                            ls_SQL = "SELECT SUM(TEHours) FROM TimeEntry "
                            ls_SQL = ls_SQL & "WHERE (TEBill = -1) AND (ProjectID = '" & ls_ProjectID & "') "
                            ls_SQL = ls_SQL & "AND ((TEBillStatus = 'N') OR (TEBillStatus is Null) OR (TEBillStatus = ''));"

                            ls_cType = gf_ExecuteQueryScalar(ls_SQL)

                            If ls_cType <> "" Then
                                If CDbl(ls_cType) >= CDbl(DelayFSValue) Then
                                    ls_FSID = ls_which
                                End If
                            End If
                        'Debit Value Only
                        Case 3
                            ' Type 3 uses the same sum as type 1, but compares it with
                            ' DelayFSValue instead of BSRAmount.
                            ls_SQL = "SELECT SUM(TEHours*TEBillRate) FROM TimeEntry "
                            ls_SQL = ls_SQL & "WHERE (TEBill = -1) AND (ProjectID = '" & ls_ProjectID & "') "
                            ls_SQL = ls_SQL & "AND ((TEBillStatus = 'N') OR (TEBillStatus is Null) OR (TEBillStatus = ''));"

                            ls_cType = gf_ExecuteQueryScalar(ls_SQL)

                            If ls_cType <> "" Then
                                If CDbl(ls_cType) >= CDbl(DelayFSValue) Then
                                    ls_FSID = ls_which
                                End If
                            End If
                        ' Type 0 and any unlisted type switch to FSID2 when gp_CheckRetainer
                        ' returns zero or less for the project.
                        Case Else
                            'none
                            If gp_CheckRetainer(pProjectID) <= 0 Then
                                ls_FSID = ls_which
                            End If
                    End Select

                    qr_One = Nothing
                End If

                qr_Two = Nothing
                ' Assigning to the function name sets the return value.
                gf_GetCorrectFSID = ls_FSID
            Else
                gf_GetCorrectFSID = ls_FSID
            End If
        Else
            ' When the first query returns Nothing, the result is empty, and GetRates then skips
            ' the fee schedule.
            gf_GetCorrectFSID = String.Empty
        End If

    End Function
    ''' <summary>
    ''' Runs the same rate selection as the ByRef overload. The results are left only in the
    ''' BillRate and CostRate properties.
    ''' </summary>
    Public Sub GetRates()
        Dim ls_fsID As String = String.Empty
        Dim retainPaid As Double = 0
        retainPaid = IIf(IsDBNull(_ProjectTable.Rows(0).Item("calc_RetainerPaid")), 0.0, _ProjectTable.Rows(0).Item("calc_RetainerPaid")) - IIf(IsDBNull(_ProjectTable.Rows(0).Item("ProjectRetainApply")), 0.0, _ProjectTable.Rows(0).Item("ProjectRetainApply"))


        _FSID = IIf(IsDBNull(_ProjectTable.Rows(0).Item("FSID")), String.Empty, _ProjectTable.Rows(0).Item("FSID"))
        _DFSID = IIf(IsDBNull(_ProjectTable.Rows(0).Item("FSID2")), String.Empty, _ProjectTable.Rows(0).Item("FSID2"))
        'Always check to see if there are 2 FSID.
        'If so, then we return db single FSID after checking whether we should use single FSID instead
        If (_FSID.Equals(String.Empty) = False And _DFSID.Equals(String.Empty) = False) Then
            ' When FSID2 is set, gf_GetCorrectFSID decides which schedule ID applies, using the
            ' current database values rather than this table's values.
            ls_fsID = gf_GetCorrectFSID(_ProjectTable.Rows(0).Item("ProjectID"))
            'If we have single FSID and no db FSID. Assign single FSID
        ElseIf (_FSID.Equals(String.Empty) = False And _DFSID.Equals(String.Empty) = True) Then
            ls_fsID = _FSID
            'If we have db FSID only and no signle FSID, then we cheeck whether we should use db FSID instead. 
        ElseIf (_FSID.Equals(String.Empty) = True And _DFSID.Equals(String.Empty) = False) Then
            ls_fsID = gf_GetCorrectFSID(_ProjectTable.Rows(0).Item("ProjectID"))
        End If


        ' A missing schedule ID, or a schedule with no matching detail row, falls back to activity
        ' or employee rates according to ACRateSwitch.
        If ls_fsID.Length > 0 Then
            If GetRatesFromFeeSchedule(ls_fsID) = False Then
                If _ProjectTable.Rows(0).Item("ACRateSwitch") = -1 Then
                    GetRatesFromActivityTable()
                Else
                    GetRatesFromEmployeeTable()
                End If
            End If
        Else
            If _ProjectTable.Rows(0).Item("ACRateSwitch") = -1 Then
                GetRatesFromActivityTable()
            Else
                GetRatesFromEmployeeTable()
            End If
        End If

    End Sub

End Class
End Namespace
