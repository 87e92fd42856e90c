' Helpers for time-entry screens: they fill a pair of start/end time lists, round an hour total up
' to a time increment, turn a clock string into a minute count snapped to the nearest increment,
' turn such a count back into a 12-hour string, and check project, employee and activity IDs
' against the database. GetTimeSlotValue and ConvertToTimeFormat are inverses over minutes since
' midnight. Every member except the constructor and ConvertToTimeFormat is Shared. Option Strict
' Off lets the list parameters be late-bound objects whose Items are reached at run time.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports IxvoTra.GlobalModule
Namespace BQTimeEntry
Public Class GeneralTimeEntry

#Region "Variable Declarations"

    ''' <summary>
    ''' Shared, so each new instance replaces the connection seen by every other instance.
    ''' </summary>
    Private Shared _connection As OleDbConnection = Nothing

#End Region

    Public Sub New(ByVal connection As OleDbConnection)
        _connection = connection
    End Sub
    ''' <summary>
    ''' Both lists get the same 97 entries starting at today's midnight, so with the default 15
    ''' minutes they run from midnight through the next midnight (96 × 15 = 1440). Other intervals
    ''' still give 97 entries, so 30 minutes spans two days and the times repeat.
    ''' </summary>
    Public Shared Sub PopulateStartTimeAndEndTimeCombos(ByRef StartTime As Object, ByRef EndTime As Object, Optional ByVal Intervel As Double = 15)

        Dim DateTm As Date
        Dim intCount As Integer
        StartTime.Items.Clear()
        EndTime.Items.Clear()

        DateTm = New Date(Date.Today.Year, Date.Today.Month, Date.Today.Day, 0, 0, 0)
        For intCount = 0 To 96
            StartTime.Items.Add(DateTm.ToShortTimeString())
            EndTime.Items.Add(DateTm.ToShortTimeString())

            DateTm = DateTm.AddMinutes(Intervel)
        Next
        DateTm = Nothing
        intCount = Nothing

    End Sub
    ''' <summary>
    ''' Rounds the fraction of an hour up to the next multiple of the increment. For example, 7.3
    ''' with 0.25 gives floor 7 and fraction 0.30, I = Int(1.2) = 1, and 30 Mod 25 = 5 is not zero,
    ''' so the result is 7 + 0.25 × 2 = 7.5. An exact 7.5 has remainder 0 and stays 7.5.
    ''' </summary>
    Public Shared Function RedoHours(ByVal hours As Double, ByVal fdbl_TimeIncr As Decimal) As Decimal

        Dim dbl_Diff As Double
        Dim I As Integer

        Dim ldec_Hours As Decimal
        Dim lobj_FLoor As Object
        Dim lobj_Temp As Object

        Dim ldbl_Mod As Double
        Dim ldbl_PassTimeIncr As Double

        On Error Resume Next

        ldec_Hours = hours
        ' A zero increment returns the hours unchanged. A positive increment up to 0.01, or any
        ' negative one, only trims the value to two decimals.
        If fdbl_TimeIncr = 0 Then
            RedoHours = hours
            GoTo RedoHoursFinished
        ElseIf fdbl_TimeIncr <= 0.01 Then
            RedoHours = Format(hours, "####0.##")
            GoTo RedoHoursFinished
        End If

        lobj_FLoor = Int(hours)
        lobj_Temp = hours - Int(hours)
        lobj_Temp = Format(lobj_Temp, "####0.00")

        I = Int(Str(Math.Round(lobj_Temp / fdbl_TimeIncr, 4)))
        ldbl_PassTimeIncr = 100 * fdbl_TimeIncr
        ldbl_Mod = 100 * lobj_Temp
        ' Int drops any remainder below one hundredth, so such fractions count as already on a
        ' boundary.
        dbl_Diff = Int(ldbl_Mod Mod ldbl_PassTimeIncr)
        If dbl_Diff = 0.0 Then
            lobj_Temp = fdbl_TimeIncr * I
        Else
            lobj_Temp = fdbl_TimeIncr * (I + 1)
        End If
        RedoHours = lobj_FLoor + lobj_Temp
RedoHoursFinished:
        ldec_Hours = CDec(RedoHours)

    End Function
    ''' <summary>
    ''' Returns minutes since midnight, rounded to the nearest increment slot, for a string like
    ''' "01:40:00 PM". The loops walk AM and then PM, with hour 12 first and then 1–11, adding the
    ''' increment at every step. For "01:40:00 PM" with 15, the walk reaches 810 at minute 30.
    ''' Because 40 is at or past the midpoint 37.5, the result is 825.
    ''' </summary>
    Public Shared Function GetTimeSlotValue(ByVal TTime As String, ByVal mintimeincr As String, ByVal SSTimeIncr As String) As Integer
        On Error Resume Next

        Dim objTime As String

        Dim TimeValue As Integer
        Dim intHour As Integer
        Dim intMin As Integer
        Dim intTimeIncr As Integer

        Dim intIteration As Integer
        Dim arrTime As System.Array
        Dim currTime As Integer

        Dim j As Integer
        Dim k As Integer

        Dim ls_timeincr As String
        Dim mIntTime As String

        currTime = 1

        objTime = TTime


        arrTime = objTime.Split(":")

        ' Only the third colon-separated part is checked for "AM". Anything else counts as PM.
        If arrTime(2).ToString.Contains("AM") = True Then
            currTime = 0
        End If
        intHour = arrTime(0)
        intMin = arrTime(1)

        TimeValue = 0
        intTimeIncr = 25

        ls_timeincr = "15"
        ls_timeincr = [SSTimeIncr]

        ' A blank or "0" increment falls back to 15, and anything below 1 is also forced to 15.
        If (ls_timeincr <> "0") And (ls_timeincr.Trim <> "") Then
            ls_timeincr = [ls_timeincr]
        Else
            ls_timeincr = "15"
        End If


        intTimeIncr = IIf(ls_timeincr = "", 25, CInt(ls_timeincr))
        If intTimeIncr < 1 Then intTimeIncr = 15
        mIntTime = [mintimeincr]


        For k = 0 To 1
            For intIteration = 12 To 12
                ' When the increment does not divide 60, each hour still adds one step per j
                ' value. With 25, j runs over 0, 25 and 50, so an hour adds 75 rather than 60.
                For j = 0 To 59 Step intTimeIncr

                    Select Case k
                        Case 0
                            If (intHour = intIteration) And (currTime = k) Then
                                If (intMin >= j) And (intMin <= j + intTimeIncr) Then
                                    If intMin >= ((j + (j + intTimeIncr)) / 2) Then
                                        GetTimeSlotValue = TimeValue + intTimeIncr
                                    Else
                                        GetTimeSlotValue = TimeValue
                                    End If
                                    Exit Function
                                End If
                            End If
                        Case 1
                            If (intHour = intIteration) And (currTime = k) Then
                                If (intMin >= j) And (intMin <= j + intTimeIncr) Then
                                    If intMin >= ((j + (j + intTimeIncr)) / 2) Then
                                        GetTimeSlotValue = TimeValue + intTimeIncr
                                    Else
                                        GetTimeSlotValue = TimeValue
                                    End If
                                    Exit Function
                                End If
                            End If
                    End Select
                        TimeValue = TimeValue + intTimeIncr
                Next
            Next
            ' Hours outside 1–12, such as 24-hour values, never match, and the function returns 0.
            For intIteration = 1 To 11
                For j = 0 To 59 Step intTimeIncr

                    Select Case k
                        Case 0
                            If (intHour = intIteration) And (currTime = k) Then
                                If (intMin >= j) And (intMin <= j + intTimeIncr) Then
                                    If intMin >= ((j + (j + intTimeIncr)) / 2) Then
                                        GetTimeSlotValue = TimeValue + intTimeIncr
                                    Else
                                        GetTimeSlotValue = TimeValue
                                    End If
                                    Exit Function
                                End If
                            End If
                        Case 1
                            If (intHour = intIteration) And (currTime = k) Then
                                If (intMin >= j) And (intMin <= j + intTimeIncr) Then
                                    If intMin >= ((j + (j + intTimeIncr)) / 2) Then
                                        GetTimeSlotValue = TimeValue + intTimeIncr
                                    Else
                                        GetTimeSlotValue = TimeValue
                                    End If
                                    Exit Function
                                End If
                            End If
                    End Select
                    TimeValue = TimeValue + intTimeIncr
                Next
            Next
        Next


    End Function
    ''' <summary>
    ''' Checks project, then employee, then activity, and stops at the first ID whose count is zero
    ''' or blank. Single quotes are doubled before the IDs are placed in the SQL text.
    ''' </summary>
    Public Shared Function ReqFieldValidator(ByVal Proj As String, ByVal Act As String, ByVal Emp As String) As Boolean
        Dim GrantExist As Object = Nothing

        GrantExist = gf_ExecuteQueryScalar("SELECT COUNT(*) FROM PROJECT WHERE PROJECTID = '" & Replace(Proj, "'", "''") & "'")
        If (GrantExist = "" Or GrantExist = 0) Then Return False

        GrantExist = gf_ExecuteQueryScalar("SELECT COUNT(*) FROM EMPLOYEE WHERE EMPLOYEEID = '" & Replace(Emp, "'", "''") & "'")
        If (GrantExist = "" Or GrantExist = 0) Then Return False


        GrantExist = gf_ExecuteQueryScalar("SELECT COUNT(*) FROM ACTIVITY WHERE ACTIVITYID = '" & Replace(Act, "'", "''") & "'")
        If (GrantExist = "" Or GrantExist = 0) Then Return False

        Return True

    End Function

    ''' <summary>
    ''' Takes minutes since midnight, so 0 gives "12:00 AM", 720 gives "12:00 PM" and 825 gives
    ''' "01:45 PM". Values that produce an hour below 0 or above 23, such as 1440, return an empty
    ''' string.
    ''' </summary>
    Public Function ConvertToTimeFormat(ByVal TimeStr As Double) As String

        Dim varHour As Short
        Dim varMin As Short
        varHour = CShort(TimeStr \ 60)
        varMin = CShort(TimeStr - (varHour * 60))
        If varHour = 0 Then
            Return Format(12, "00") & ":" & Format(varMin, "00") & " AM"
        ElseIf varHour >= 1 And varHour <= 11 Then
            Return Format(varHour, "00") & ":" & Format(varMin, "00") & " AM"
        ElseIf varHour = 12 Then
            Return Format(varHour, "00") & ":" & Format(varMin, "00") & " PM"
        ElseIf varHour > 12 And varHour <= 23 Then
            Return Format(varHour - 12, "00") & ":" & Format(varMin, "00") & " PM"
        End If
        Return ""

    End Function

End Class
End Namespace
