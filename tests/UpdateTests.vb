''' <summary>Updates from the folder that the setting names, and the error report.</summary>
Public Class UpdateTests

    <Fact>
    Public Sub NewerUpdateInTheUpdateFolderIsShown()
        ' A fresh, uniquely named temp folder per run keeps leftover files from earlier runs out
        ' of the check.
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "updates-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        IO.File.WriteAllText(IO.Path.Combine(folder, "AssistantUpdate.exe"), "")
        ' Each pass writes a different leading version triple, and both passes expect the update
        ' form to appear.
        For Each version As String() In New String()() {New String() {"99", "0", "99"}, New String() {"1", "1", "0"}}
            Dim lines As New List(Of String)
            For Each value As String In version.Concat(New String() {"updates/AssistantUpdate.exe", "0", "2026-12-01", "99.0.99", "0", "changes.txt", "Faster sync", "New reports", "Fixes"})
                ' Every value is preceded by an empty line, so values sit on alternate lines of
                ' the file.
                lines.Add("")
                lines.Add(value)
            Next
            ' Lines are joined with a bare carriage return, not CR+LF.
            IO.File.WriteAllText(IO.Path.Combine(folder, "Assistant2009Updates.txt"), String.Join(vbCr, lines.ToArray()))
            gDeclartion.gs_AutoUpdateFolder = folder
            GlobalModule.gp_GetUpdates(True)
            ' Single fails unless exactly one update form is open, which is why the form is closed
            ' before the next pass.
            Dim shown = Application.OpenForms.OfType(Of frmUpdate)().Single()
            Assert.Equal("changes.txt", shown.lblLink.Tag)
            Assert.Contains("Faster sync", shown.txtMessage.Text)
            shown.Close()
        Next
    End Sub

    ''' <summary>The host the report was sent to, and the report.</summary>
    Private Function Answer(ByVal request As Threading.Tasks.Task(Of Net.HttpListenerContext)) As String
        ' Because the request arrives through the proxy, the URL host is the report's destination
        ' host, not localhost.
        Dim report = request.Result.Request.Url.Host & " " & New IO.StreamReader(request.Result.Request.InputStream).ReadToEnd()
        request.Result.Response.Close()
        Return report
    End Function

    <Fact>
    Public Sub ErrorIsShownAndItsReportHandedOnOrTheUserIsTold()
        Dim port = 20000 + New Random().Next(20000)
        Dim listener As New Net.HttpListener
        listener.Prefixes.Add("http://+:" & port & "/")
        listener.Start()
        ' Only the first incoming request is accepted and turned into the report.
        Dim received = listener.GetContextAsync().ContinueWith(AddressOf Answer)
        Dim direct = Net.WebRequest.DefaultWebProxy
        ' The default proxy is swapped for the listener, so any outgoing report reaches it; the
        ' saved proxy is restored after the loop.
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("127.0.0.1", port)
        For Each served As Boolean In New Boolean() {True, False}
            Using d As New Dialogs
                Try
                    Throw New InvalidOperationException("Broken sync")
                Catch ex As Exception
                    GlobalModule.gp_ExceptionHandler(ex)
                End Try
                Assert.True(d.Shown("Error Message: Broken sync"))
                Assert.Equal(Not served, d.Shown("could not be sent"))
            End Using
            ' Stopping here means the second pass has no server, so sending fails and the user
            ' must be told.
            listener.Stop()
        Next
        Net.WebRequest.DefaultWebProxy = direct
        Assert.StartsWith("errors.example ", received.Result)
        ' The report body is form-encoded, so the space becomes a plus sign.
        Assert.Contains("Broken+sync", received.Result)
    End Sub

End Class
