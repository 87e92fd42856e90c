Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Namespace BQTimeEntry

    Public Enum DataBaseType
        SQL
        MSAccess
    End Enum

    ''' <summary>
    ''' One time entry: the caller sets the project, activity and employee rows, the times and the
    ''' flags, and InsertTimeEntry writes the TimeEntry row with the hours rounded to the minimum
    ''' increment and the rates of RatesForTimeEntry. With AllowOverTime the hours past the
    ''' employee's standard go on a second row, as overtime and comp time.
    ''' </summary>
    Public Class TimeEntry
        Inherits BQConnection

        Private ReadOnly _connection As OleDbConnection

        Public AllowOverTime As Boolean
        Public ProjectTable As DataTable
        Public ActivityTable As DataTable
        Public EmployeeTable As DataTable
        Public Billable As Boolean
        Public IsApproved As Boolean
        Public ApprovalStatus As Integer
        Public ApprovedBy As String = ""
        Public Flag1, Flag2, Flag3 As Boolean
        Public MinimumTimeIncrement As Double = 0.25
        Public IGNORE_OTRatesFor_COMP_VAC_SICK_HOL As Boolean
        Public StartTime As Date
        Public StopTime As Date
        Public Description As String = ""
        Public aHours As Double
        Public TEHours As Double
        Public TEDate As Date
        Public Memo As String = ""
        Public ReturnMessage As String = ""
        Public ErrorMessage As String = ""

        Public Sub New(ByVal connection As OleDbConnection, ByVal databaseType As DataBaseType)
            MyBase.New(databaseType)
            _connection = connection
        End Sub

        Private Shared Function FirstValue(ByVal table As DataTable, ByVal column As String) As String
            If table Is Nothing OrElse table.Rows.Count = 0 Then Return ""
            Return table.Rows(0).Item(column) & ""
        End Function

        ''' <summary>
        ''' The hours entered for the employee from the first day up to the last, before this entry.
        ''' </summary>
        Private Function HoursEntered(ByVal employeeID As String, ByVal first As Date, ByVal last As Date) As Double
            Dim cmd As New OleDbCommand("SELECT SUM(aHours) FROM TimeEntry WHERE EmployeeID = ? AND TEDate >= ? AND TEDate < ?", _connection)
            cmd.Parameters.AddWithValue("@EmployeeID", employeeID)
            cmd.Parameters.AddWithValue("@First", first)
            cmd.Parameters.AddWithValue("@Last", last.AddDays(1))
            Return Val(cmd.ExecuteScalar() & "")
        End Function

        ''' <summary>
        ''' The part of the hours past the employee's standard: the day's (StandardDayHours), and the
        ''' week's (StandardHours, the week from Sunday) where the week reaches it; 0 with no standard.
        ''' </summary>
        Private Function HoursPastStandard(ByVal employeeID As String, ByVal hours As Double) As Double
            Dim past As Double = 0
            Dim dayStandard As Double = Val(FirstValue(EmployeeTable, "StandardDayHours"))
            Dim weekStandard As Double = Val(FirstValue(EmployeeTable, "StandardHours"))
            If dayStandard > 0 Then
                Dim entered As Double = HoursEntered(employeeID, TEDate.Date, TEDate.Date)
                past = hours - Math.Min(hours, GeneralTimeEntry.RedoHours(Math.Max(0, dayStandard - entered), MinimumTimeIncrement))
            End If
            If weekStandard > 0 Then
                Dim weekStart As Date = TEDate.Date.AddDays(1 - Weekday(TEDate))
                Dim entered As Double = HoursEntered(employeeID, weekStart, weekStart.AddDays(6))
                If entered + hours > weekStandard Then past = hours - GeneralTimeEntry.RedoHours(Math.Max(0, weekStandard - entered), MinimumTimeIncrement)
            End If
            Return past
        End Function

        ''' <summary>Writes the row; False with ErrorMessage when a required row is missing or the write fails.</summary>
        Public Function InsertTimeEntry() As Boolean
            Dim projectID As String = FirstValue(ProjectTable, "ProjectID")
            Dim activityID As String = FirstValue(ActivityTable, "ActivityID")
            Dim employeeID As String = FirstValue(EmployeeTable, "EmployeeID")
            If Not GeneralTimeEntry.ReqFieldValidator(projectID, activityID, employeeID) Then
                ErrorMessage = "Please select a valid project, activity and employee."
                Return False
            End If
            Try
                Dim hours As Double = GeneralTimeEntry.RedoHours(TEHours, MinimumTimeIncrement)
                Dim past As Double = 0
                If AllowOverTime Then past = HoursPastStandard(employeeID, hours)
                Dim autoOT As Boolean = FirstValue(EmployeeTable, "AutoOTCheck") = "True" OrElse Val(FirstValue(EmployeeTable, "AutoOTCheck")) <> 0
                If past <= 0 Then
                    InsertRow(employeeID, projectID, activityID, hours, aHours, False, False, False)
                ElseIf past >= hours Then
                    ' The whole entry lies past the standard: comp time, and overtime at the
                    ' overtime rates only when the employee has AutoOTCheck.
                    InsertRow(employeeID, projectID, activityID, hours, hours, autoOT, autoOT, True)
                Else
                    ' A split: the rest at the overtime rates as comp time, overtime only with AutoOTCheck.
                    InsertRow(employeeID, projectID, activityID, hours - past, hours - past, False, False, False)
                    InsertRow(employeeID, projectID, activityID, past, past, True, autoOT, True)
                End If
                ReturnMessage = "Time entry of " & hours.ToString("0.00") & " hours recorded for " & employeeID & " on " & projectID & "."
                If past > 0 Then ReturnMessage &= " " & past.ToString("0.00") & " hours are past the standard hours."
                Return True
            Catch ex As Exception
                ErrorMessage = ex.Message
                Return False
            End Try
        End Function

        ''' <summary>One TimeEntry row; overTimeRates takes the overtime rates, overTime sets TEOT.</summary>
        Private Sub InsertRow(ByVal employeeID As String, ByVal projectID As String, ByVal activityID As String, ByVal hours As Double, ByVal actualHours As Double, ByVal overTimeRates As Boolean, ByVal overTime As Boolean, ByVal compTime As Boolean)
            Dim billRate, costRate As Double
            Dim rates As New RatesForTimeEntry(_connection)
            rates.ProjectTable = ProjectTable
            rates.ActivityTable = ActivityTable
            rates.EmployeeTable = EmployeeTable
            rates.IGNORE_OTRatesFor_COMP_VAC_SICK_HOL = IGNORE_OTRatesFor_COMP_VAC_SICK_HOL
            rates.IsOverTime = overTimeRates
            rates.GetRates(billRate, costRate)

            Dim cmd As New OleDbCommand("INSERT INTO TimeEntry(TEID,EmployeeID,ProjectID,ProjectName,ActivityID,TEHours,ahours,TEDescription,TEDate,TEBill,TEBillRate,TEcostRate," & _
                "TEMemo,TEMemoExists,TEPosted,StartTime,StopTime,TEOT,TEFlag1,TEFlag2,TEFlag3,isSub,TECompTime,LastUpdated,ApprovedBy,ApprovalStatus) " & _
                "VALUES(?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?)", _connection)
            With cmd.Parameters
                .AddWithValue("@TEID", Guid.NewGuid().ToString())
                .AddWithValue("@EmployeeID", employeeID)
                .AddWithValue("@ProjectID", projectID)
                .AddWithValue("@ProjectName", FirstValue(ProjectTable, "ProjectName"))
                .AddWithValue("@ActivityID", activityID)
                .AddWithValue("@TEHours", hours)
                .AddWithValue("@ahours", actualHours)
                .AddWithValue("@TEDescription", Description)
                .AddWithValue("@TEDate", TEDate.Date)
                .AddWithValue("@TEBill", Billable)
                .AddWithValue("@TEBillRate", billRate)
                .AddWithValue("@TEcostRate", costRate)
                .AddWithValue("@TEMemo", Memo)
                .AddWithValue("@TEMemoExists", Memo <> "")
                .AddWithValue("@TEPosted", IsApproved)
                .AddWithValue("@StartTime", CInt(StartTime.TimeOfDay.TotalMinutes))
                .AddWithValue("@StopTime", CInt(StopTime.TimeOfDay.TotalMinutes))
                .AddWithValue("@TEOT", overTime)
                .AddWithValue("@TEFlag1", Flag1)
                .AddWithValue("@TEFlag2", Flag2)
                .AddWithValue("@TEFlag3", Flag3)
                .AddWithValue("@isSub", False)
                .AddWithValue("@TECompTime", compTime)
                .AddWithValue("@LastUpdated", Now.ToUniversalTime())
                .AddWithValue("@ApprovedBy", If(IsApproved, ApprovedBy, ""))
                .AddWithValue("@ApprovalStatus", ApprovalStatus)
            End With
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        End Sub

    End Class

End Namespace
