' Loads contact-display choices from the registry into three global lists, tests for an automation
' class, formats dates as text, reports exceptions and supplies a grid draw filter. The contact
' lists are filled by index, so anything reading them depends on the slot order that
' fillContactsettings uses. The date helpers take a Date and return text in a fixed or
' culture-chosen layout. When formatting fails, they return a fixed string or today's date
' instead. The exception handler builds one message, then shows it, reports it, or does both, as
' its flags decide.
Imports ADODB
Imports System.Globalization
Imports Infragistics.Win

Partial Module GlobalModule

#Region "Enumerations, Structures and Global Array"

    ''' <summary>
    ''' Fixed-length record whose text fields are padded or cut to a set width. VBFixedString gives
    ''' the width for VB file I/O, and MarshalAs ByValTStr gives the same width for an inline buffer
    ''' when marshalled.
    ''' </summary>
    Public Structure MemData
        ''' <summary>
        ''' The widths are 21, 13, 15, 75 and 75 characters in the order declared, so changing one
        ''' changes the record layout.
        ''' </summary>
        <VBFixedString(21), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=21)> Public ProjectID As String
        <VBFixedString(13), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=13)> Public ActivityID As String
        <VBFixedString(15), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=15)> Public EmployeeID As String
        <VBFixedString(75), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=75)> Public Subject As String
        <VBFixedString(75), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=75)> Public Location As String
        Public StartTime As Date
        Public EndTime As Date
        Public Duration As Double
        Public AllDayEvent As Boolean
    End Structure
#End Region

#Region "User Defined Functions"

    ''' <summary>
    ''' Reads each named value under one registry key and substitutes a default when the read
    ''' returns an empty string. It inserts the results at fixed indexes into the employee/vendor
    ''' list (0–4), the client list (0–5) and the project list (0–3).
    ''' </summary>
    Public Sub fillContactsettings()

        Dim lp_Value As String = String.Empty
        Dim lp_Key As String = "Software\BRINOMEX\AS100\ContactSettings"
        Dim lp_Section As String = "cmbEmpVenAddressResource"

        lp_Value = gf_GetfromReg(lp_Key, lp_Section)

        If lp_Value = "" Then
            lp_Value = "Home"
        End If
        ' Each Insert targets the next index in order, so the sequence matters: inserting at index
        ' 1 before index 0 exists would fail. If the list already holds items, they shift down
        ' rather than being replaced, so running this twice puts the new values in front.
        al_EmpVenContactSettings.Insert(0, lp_Value)

        lp_Key = "Software\BRINOMEX\AS100\ContactSettings"
        lp_Section = "cmbEmpVenStreetResource"
        lp_Value = gf_GetfromReg(lp_Key, lp_Section)
        If lp_Value = "" Then
            lp_Value = "Street1"
        End If

        al_EmpVenContactSettings.Insert(1, lp_Value)

        lp_Key = "Software\BRINOMEX\AS100\ContactSettings"
        lp_Section = "cmbEmpVenPhoneResource"
        lp_Value = gf_GetfromReg(lp_Key, lp_Section)
        If lp_Value = "" Then
            lp_Value = "Home"
        End If

        al_EmpVenContactSettings.Insert(2, lp_Value)

        lp_Key = "Software\BRINOMEX\AS100\ContactSettings"
        lp_Section = "cmbEmpVenFaxResource"
        lp_Value = gf_GetfromReg(lp_Key, lp_Section)
        If lp_Value = "" Then
            lp_Value = "Home Fax"
        End If

        al_EmpVenContactSettings.Insert(3, lp_Value)

        lp_Key = "Software\BRINOMEX\AS100\ContactSettings"
        lp_Section = "cmbEmpVenEmailResource"
        lp_Value = gf_GetfromReg(lp_Key, lp_Section)
        If lp_Value = "" Then
            lp_Value = "E-Mail"
        End If

        al_EmpVenContactSettings.Insert(4, lp_Value)

        lp_Key = "Software\BRINOMEX\AS100\ContactSettings"
        lp_Section = "cmbCliAddressResource"
        lp_Value = gf_GetfromReg(lp_Key, lp_Section)
        If lp_Value = "" Then
            lp_Value = "Business"
        End If
        al_ClientContactSettings.Insert(0, lp_Value)

        lp_Key = "Software\BRINOMEX\AS100\ContactSettings"
        lp_Section = "cmbCliStreetResource"
        lp_Value = gf_GetfromReg(lp_Key, lp_Section)
        If lp_Value = "" Then
            lp_Value = "Street1"
        End If
        al_ClientContactSettings.Insert(1, lp_Value)

        lp_Key = "Software\BRINOMEX\AS100\ContactSettings"
        lp_Section = "cmbCliPhoneResource"
        lp_Value = gf_GetfromReg(lp_Key, lp_Section)
        If lp_Value = "" Then
            lp_Value = "Home"
        End If
        al_ClientContactSettings.Insert(2, lp_Value)

        lp_Key = "Software\BRINOMEX\AS100\ContactSettings"
        lp_Section = "cmbCliFaxResource"
        lp_Value = gf_GetfromReg(lp_Key, lp_Section)
        If lp_Value = "" Then
            lp_Value = "Business Fax"
        End If
        al_ClientContactSettings.Insert(3, lp_Value)

        lp_Key = "Software\BRINOMEX\AS100\ContactSettings"
        lp_Section = "cmbCliEmailResource"
        lp_Value = gf_GetfromReg(lp_Key, lp_Section)
        If lp_Value = "" Then
            lp_Value = "E-Mail"
        End If
        al_ClientContactSettings.Insert(4, lp_Value)

        ' The company setting is stored in the client list at slot 5, after that list's five
        ' address and contact slots.
        lp_Key = "Software\BRINOMEX\AS100\ContactSettings"
        lp_Section = "cmbCompany"
        lp_Value = gf_GetfromReg(lp_Key, lp_Section)
        If lp_Value = "" Then
            lp_Value = "Company"
        End If
        al_ClientContactSettings.Insert(5, lp_Value)

        lp_Key = "Software\BRINOMEX\AS100\ContactSettings"
        lp_Section = "cmbProjAddressResource"
        lp_Value = gf_GetfromReg(lp_Key, lp_Section)
        If lp_Value = "" Then
            lp_Value = "Business"
        End If
        al_ProjectContactSettings.Insert(0, lp_Value)

        lp_Key = "Software\BRINOMEX\AS100\ContactSettings"
        lp_Section = "cmbProjStreetResource"
        lp_Value = gf_GetfromReg(lp_Key, lp_Section)
        If lp_Value = "" Then
            lp_Value = "Street1"
        End If
        al_ProjectContactSettings.Insert(1, lp_Value)

        lp_Key = "Software\BRINOMEX\AS100\ContactSettings"
        ' The project description slot defaults to "Company", not to a description text.
        lp_Section = "cmbDescription"
        lp_Value = gf_GetfromReg(lp_Key, lp_Section)
        If lp_Value = "" Then
            lp_Value = "Company"
        End If
        al_ProjectContactSettings.Insert(2, lp_Value)

        lp_Key = "Software\BRINOMEX\AS100\ContactSettings"
        lp_Section = "cmbProjectType"
        lp_Value = gf_GetfromReg(lp_Key, lp_Section)
        If lp_Value = "" Then
            lp_Value = "Hourly"
        End If
        al_ProjectContactSettings.Insert(3, lp_Value)

        lp_Value = Nothing

    End Sub
    ''' <summary>
    ''' Reports whether a class key exists under HKEY_CLASSES_ROOT and shows a message box when it
    ''' is absent. When an exception is raised, the empty Catch lets the function end without a
    ''' Return, so it yields False, the Boolean default.
    ''' </summary>
    Public Function isInstalled(ByVal App As gDeclartion.MSApplications) As Boolean
        Dim lp_RegKey As Microsoft.Win32.RegistryKey
        Try

            Dim lp_Key As String
            Select Case App
                Case gDeclartion.MSApplications.ACCESS
                    lp_Key = "Access.Application"
                Case gDeclartion.MSApplications.EXCEL
                    lp_Key = "Excel.Application"
                Case gDeclartion.MSApplications.WORD
                    lp_Key = "Word.Application"
                Case gDeclartion.MSApplications.OUTLOOK
                    lp_Key = "Outlook.Application"
            End Select

            lp_RegKey = Microsoft.Win32.Registry.ClassesRoot

            Dim li_RegKey As Microsoft.Win32.RegistryKey = lp_RegKey.OpenSubKey("Outlook.Application")

            ' A missing subkey is treated as "not installed" and returns False after the message,
            ' and the Finally block still runs.
            If li_RegKey Is Nothing Then

                MessageBox.Show("Microsoft Outlook is not currently installed on this machine. Install Microsoft Outlook 2000 or higher version and then use the application. Thank You.", "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Question)
                Return False
            End If

            li_RegKey.Close()
            Return True
        Catch ex As Exception

        Finally

            lp_RegKey.Close()

        End Try
    End Function

    ''' <summary>
    ''' Builds month/day/year with no zero padding. For example, month 4 and day 7 give "4/7/"
    ''' followed by the four-digit year, whatever the current culture.
    ''' </summary>
    Public Function MakeUSDATE(ByVal inDate As DateTime) As String
        On Error Resume Next
        MakeUSDATE = inDate.Month & "/" & inDate.Day & "/" & _
                   inDate.Year
        ' On Error Resume Next lets execution reach this check, and any error replaces the result
        ' with the fixed string "01/01/100".
        If Err.Number Then
            MakeUSDATE = "01/01/100"
        End If
    End Function
    ''' <summary>
    ''' Chooses the separator and field order from the exact current culture name; any other culture
    ''' gets month first. For day 7 of month 4, en-AU and en-GB give "7/4/…", fi-FI gives "7.4.…",
    ''' and everything else gives "4/7/…".
    ''' </summary>
    Public Function checkDate(ByVal inDate As DateTime) As String
        On Error Resume Next
        ' The match is on the full culture name, so a culture such as en-NZ falls to the
        ' month-first branch.
        If System.Globalization.CultureInfo.CurrentCulture.Name = "en-AU" Or System.Globalization.CultureInfo.CurrentCulture.Name = "en-GB" Then

            checkDate = inDate.Day & "/" & inDate.Month & "/" & _
            inDate.Year
        ElseIf System.Globalization.CultureInfo.CurrentCulture.Name = "fi-FI" Then

            checkDate = inDate.Day & "." & inDate.Month & "." & _
            inDate.Year
        Else
            checkDate = inDate.Month & "/" & inDate.Day & "/" & _
                inDate.Year
        End If

        If Err.Number Then
            checkDate = "01/01/100"
        End If
    End Function

    ''' <summary>
    ''' Returns the OLE Automation date number as text, with a dot as the decimal separator in every
    ''' culture. Noon on OA day 40000 is 40000.5.
    ''' </summary>
    Public Function gf_GetDecimalDate(ByVal pDate As Date) As String
        Dim Out As String = ""
        On Error Resume Next

        ' Assigning a Double to a String converts it using the current culture, so the decimal
        ' mark may come out as a comma.
        Dim work As String = pDate.ToOADate()
        ' Turns a culture comma back into a dot; for example, "40000,5" becomes "40000.5".
        ' Double-to-string output has no group separators, so no other commas are affected.
        work = work.Replace(",", ".")
        Out = work


        Return Out
    End Function

    ''' <summary>
    ''' Formats as year-month-day, a literal T, then 24-hour time, with no fraction or offset. If
    ''' Format throws, it returns today's date at 00:00:00 instead.
    ''' </summary>
    Public Function gf_ConvertDateToISOFormat(ByVal vDate As Date) As String

        Try

            Dim formatedDate As String =
                Format(vDate, "yyyy-MM-ddTHH:mm:ss")
            Return formatedDate

        Catch ex As Exception

            Return Format(Date.Today, "yyyy-MM-ddTHH:mm:ss")

        End Try


    End Function
    ''' <summary>
    ''' noMessage hides only the dialog; the report is still sent unless ReportToBRINOMEX is False.
    ''' </summary>
    Public Sub gp_ExceptionHandler(ByRef ex As Exception, Optional ByVal noMessage As Boolean = False, Optional ByVal Caption As String = "VelroVio Assistant 2009", Optional ByVal ReportToBRINOMEX As Boolean = True)
        ' The text is built in three parts: a fixed header, then the exception's message, source
        ' and stack trace, then a closing line. The dialog, when shown, displays all three.
        Dim exceptionMessage As String = "VelroVio Assistant has detected an error in the application. Please contact VelroVio" & vbCrLf & _
     "technical support for assistance. You can do so by sending an email" & vbCrLf & _
     "to ""support@helpdesk.example"" or by calling 555-0100. The error details are:" & vbCrLf & vbCrLf

        Dim exceptionDetails As String = "Error Message: " & ex.Message & vbCrLf
        exceptionDetails = exceptionDetails & "Error Source: " & ex.Source & vbCrLf & vbCrLf
        exceptionDetails = exceptionDetails & ex.StackTrace & vbCrLf & vbCrLf
        exceptionMessage = exceptionMessage & exceptionDetails & "Thank You." & vbCrLf

        If noMessage = False Then
            MessageBox.Show(exceptionMessage, Caption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

        ' Reporting is independent of the dialog. It creates the sending form, sets its target
        ' address and passes the exception, the name of the type that declared the failing method,
        ' and gs_ProdCode.
        If ReportToBRINOMEX = True Then
            Dim RDE As New BQInstrument100.frmSendMessage
            RDE.SetBRINOMEXServerAddress = "http://errors.example/ExceptionData/SendExceptionData.asp"
            RDE.SendErrorsToBRINOMEX("", "", ex.TargetSite.DeclaringType.FullName, gs_ProdCode, ex)
            RDE = Nothing
        End If
        ' These two calls run on every path: pending window messages are processed and a beep
        ' sounds, even when the dialog is suppressed.
        Application.DoEvents()
        Beep()
    End Sub

    ''' <summary>
    ''' An Infragistics draw filter that removes the grid's own cell borders and draws only a solid
    ''' right-hand line on each cell, so columns are separated but rows are not.
    ''' </summary>
    Public Class NoRowBorders_DrawFilter
        Implements IUIElementDrawFilter
        Public Function DrawElement(ByVal drawPhase As DrawPhase, ByRef drawParams As UIElementDrawParams) As Boolean Implements IUIElementDrawFilter.DrawElement
            Dim cell As Infragistics.Win.UltraWinGrid.CellUIElement

            Select Case drawPhase
                Case DrawPhase.BeforeDrawBorders
                    Return True 'Prevent the setting of borders based on the row and cell

                Case DrawPhase.AfterDrawElement
                    'Draw the right border of each cell
                    cell = DirectCast(drawParams.Element, Infragistics.Win.UltraWinGrid.CellUIElement)
                    ' Rectangle.Inflate(rect, 0, 1) keeps the width and grows the height by one
                    ' pixel at the top and one at the bottom. For example, a cell at y=10 with
                    ' height 20 becomes y=9 with height 22, so the vertical lines of stacked rows
                    ' overlap instead of leaving gaps.
                    drawParams.DrawBorders(Infragistics.Win.UIElementBorderStyle.Solid, Border3DSide.Right, System.Drawing.Rectangle.Inflate(cell.Rect, 0, 1))
                    Return True

                Case Else
                    Return False
            End Select
        End Function

        ''' <summary>
        ''' Only cell elements opt into the two phases. That is why the DirectCast in DrawElement
        ''' does not meet other element types.
        ''' </summary>
        Public Function GetPhasesToFilter(ByRef drawParams As UIElementDrawParams) As Infragistics.Win.DrawPhase Implements IUIElementDrawFilter.GetPhasesToFilter
            ' For any other element, the function ends without a Return and yields the enum's zero
            ' value, so no phases are filtered.
            If TypeOf drawParams.Element Is Infragistics.Win.UltraWinGrid.CellUIElement Then
                Return DrawPhase.BeforeDrawBorders Or DrawPhase.AfterDrawElement
            End If
        End Function
    End Class
#End Region

End Module
