Imports IxvoTra

''' <summary>Updates from the folder that the setting names, and the error report.</summary>
Public Class UpdateTests

    <Fact>
    Public Sub NewerUpdateInTheUpdateFolderIsShown()
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "updates-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        IO.File.WriteAllText(IO.Path.Combine(folder, "AssistantUpdate.exe"), "")
        Dim lines As New List(Of String)
        For Each value As String In New String() {"99", "0", "99", "updates/AssistantUpdate.exe", "0", "2026-12-01", "99.0.99", "0", "changes.txt", "Faster sync", "New reports", "Fixes"}
            lines.Add("")
            lines.Add(value)
        Next
        IO.File.WriteAllText(IO.Path.Combine(folder, "Assistant2009Updates.txt"), String.Join(vbCr, lines.ToArray()))
        gDeclartion.gs_AutoUpdateFolder = folder
        GlobalModule.gp_GetUpdates(True)
        Dim shown = Application.OpenForms.OfType(Of frmUpdate)().Single()
        Assert.Equal("changes.txt", shown.lblLink.Tag)
        Assert.Contains("Faster sync", shown.txtMessage.Text)
        shown.Close()
    End Sub

    <Fact>
    Public Sub ErrorReportIsHandedToTheAddressOrTheUserIsTold()
        Dim listener As New Net.HttpListener
        Dim prefix = "http://127.0.0.1:" & (20000 + New Random().Next(20000)) & "/"
        listener.Prefixes.Add(prefix)
        listener.Start()
        Dim received As String = Nothing
        Dim serve = Threading.Tasks.Task.Run(Sub()
                                                 Dim c = listener.GetContext()
                                                 received = New IO.StreamReader(c.Request.InputStream).ReadToEnd()
                                                 c.Response.Close()
                                             End Sub)
        Dim report As New BQInstrument100.frmSendMessage
        report.SetBRINOMEXServerAddress = prefix & "SendExceptionData.asp"
        Assert.True(report.SendErrorsToBRINOMEX("", "", "IxvoTra.frmMain", "AS09E", New InvalidOperationException("Broken sync")))
        serve.Wait(5000)
        listener.Stop()
        Assert.Contains("Broken+sync", received)
        Using d As New Dialogs
            Assert.False(report.SendErrorsToBRINOMEX("", "", "IxvoTra.frmMain", "AS09E", New InvalidOperationException("Broken sync")))
            Assert.True(d.Shown("could not be sent"))
        End Using
    End Sub

End Class
