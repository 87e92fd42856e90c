Option Strict Off
Option Explicit On
Imports Microsoft.Win32

Namespace Global.BQTimeLock100Net

    ''' <summary>
    ''' The time lock of a product: registered, in its evaluation days, or run out. The first call
    ''' for a product records the day of its first run under the program's registry key. A product
    ''' counts as registered only when the licence DLL accepts its stored registration key.
    ''' </summary>
    Public Class BQTimeLock

        ''' <summary>The evaluation has just begun: this is its first run.</summary>
        Public Const EvalFirstRun As Integer = 1000
        ''' <summary>The evaluation is running.</summary>
        Public Const EvalRunning As Integer = 999
        ''' <summary>The evaluation days are over.</summary>
        Public Const EvalExpired As Integer = 1001

        Public Const RegistryPath As String = "Software\BRINOMEX\AS100\TimeLock"

        ''' <summary>
        ''' Returns 0 when the product is registered, EvalFirstRun or EvalRunning while the
        ''' evaluation lasts (evalDays from the first run), and EvalExpired after that, when the user
        ''' is told that the evaluation of prodName has ended.
        ''' </summary>
        Public Function CheckTimeLock(ByVal coName As String, ByVal prodCode As String, ByVal appendChars As String, ByVal prodName As String, ByVal helpFile As String, ByVal evalDays As Integer, ByVal offsetDays As Integer, ByVal helpID As String, ByVal regKey As String) As Integer
            Dim key As RegistryKey = Registry.CurrentUser.CreateSubKey(RegistryPath)
            Try
                Dim storedKey As String = CStr(key.GetValue(prodCode & "_RegKey", ""))
                If storedKey <> "" AndAlso BQUserManagment100.TimeLockRegLic.IsRegKeyOK(storedKey, coName, prodCode, appendChars) = 0 Then
                    Return 0
                End If

                Dim firstRun As String = CStr(key.GetValue(prodCode & "_FirstRun", ""))
                If firstRun = "" Then
                    key.SetValue(prodCode & "_FirstRun", Today.ToString("yyyy-MM-dd"))
                    Return EvalFirstRun
                End If
                Dim started As Date = Date.ParseExact(firstRun, "yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
                If Today < started.AddDays(evalDays) AndAlso Today >= started Then Return EvalRunning
                MessageBox.Show("The evaluation period of " & prodName & " has ended.", prodName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return EvalExpired
            Finally
                key.Close()
            End Try
        End Function

    End Class

End Namespace
