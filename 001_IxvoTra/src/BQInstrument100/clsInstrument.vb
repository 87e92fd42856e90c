Option Strict Off
Option Explicit On
Imports Microsoft.Win32
Namespace BQInstrument100

    ''' <summary>
    ''' Usage tracking: how often and for how long each form was open, kept under the program's
    ''' registry key in Usage\&lt;form&gt; (Count and Seconds).
    ''' </summary>
    Public Class clsInstrument
        Private ReadOnly opened As New Dictionary(Of String, Date)(StringComparer.OrdinalIgnoreCase)
        Public Const UsageKey As String = "software\BRINOMEX\AS100\Usage\"

        Public Sub StartUsageTrack(ByVal formName As String)
            opened(formName) = Now
            Dim key As RegistryKey = Registry.CurrentUser.CreateSubKey(UsageKey & formName)
            key.SetValue("Count", CInt(key.GetValue("Count", 0)) + 1)
            key.Close()
        End Sub

        Public Sub EndUsageTrack(ByVal formName As String)
            If Not opened.ContainsKey(formName) Then Return
            Dim seconds As Integer = CInt((Now - opened(formName)).TotalSeconds)
            opened.Remove(formName)
            Dim key As RegistryKey = Registry.CurrentUser.CreateSubKey(UsageKey & formName)
            key.SetValue("Seconds", CInt(key.GetValue("Seconds", 0)) + seconds)
            key.Close()
        End Sub
    End Class

    ''' <summary>Sends an error report to the address set; says so when it can't be sent.</summary>
    Public Class frmSendMessage
        Inherits System.Windows.Forms.Form

        Private address As String = ""

        Public WriteOnly Property SetBRINOMEXServerAddress() As String
            Set(ByVal value As String)
                address = value
            End Set
        End Property

        ''' <summary>Posts the report; False (after telling the user) when the server can't be reached.</summary>
        Public Function SendErrorsToBRINOMEX(ByVal userName As String, ByVal email As String, ByVal source As String, ByVal prodCode As String, ByVal ex As Exception) As Boolean
            Dim report As New Specialized.NameValueCollection
            report.Add("User", userName)
            report.Add("Email", email)
            report.Add("Source", source)
            report.Add("Product", prodCode)
            report.Add("Message", ex.Message)
            report.Add("Details", ex.ToString())
            Try
                Using client As New Net.WebClient
                    client.UploadValues(address, "POST", report)
                End Using
                Return True
            Catch sendError As Exception
                MessageBox.Show("The error report could not be sent to " & address & "." & vbCrLf & sendError.Message, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End Try
        End Function
    End Class

End Namespace
