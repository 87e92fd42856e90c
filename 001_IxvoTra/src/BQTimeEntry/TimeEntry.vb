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
    ''' increment and the rates of RatesForTimeEntry.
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
                Dim billRate, costRate As Double
                Dim rates As New RatesForTimeEntry(_connection)
                rates.ProjectTable = ProjectTable
                rates.ActivityTable = ActivityTable
                rates.EmployeeTable = EmployeeTable
                rates.IGNORE_OTRatesFor_COMP_VAC_SICK_HOL = IGNORE_OTRatesFor_COMP_VAC_SICK_HOL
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
                    .AddWithValue("@ahours", aHours)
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
                    .AddWithValue("@TEOT", False)
                    .AddWithValue("@TEFlag1", Flag1)
                    .AddWithValue("@TEFlag2", Flag2)
                    .AddWithValue("@TEFlag3", Flag3)
                    .AddWithValue("@isSub", False)
                    .AddWithValue("@TECompTime", False)
                    .AddWithValue("@LastUpdated", Now.ToUniversalTime())
                    .AddWithValue("@ApprovedBy", If(IsApproved, ApprovedBy, ""))
                    .AddWithValue("@ApprovalStatus", ApprovalStatus)
                End With
                cmd.ExecuteNonQuery()
                cmd.Dispose()
                ReturnMessage = "Time entry of " & hours.ToString("0.00") & " hours recorded for " & employeeID & " on " & projectID & "."
                Return True
            Catch ex As Exception
                ErrorMessage = ex.Message
                Return False
            End Try
        End Function

    End Class

End Namespace
