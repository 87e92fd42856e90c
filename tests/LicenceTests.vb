Imports BQUserManagment100.TimeLockRegLic

''' <summary>The licence module: the 45-day evaluation.</summary>
Public Class LicenceTests

    <Fact>
    Public Sub EvaluationRunsFortyFiveDaysFromTheFirstRunAndThenEnds()
        ' A random product name means no values left in the registry by earlier runs affect this
        ' one.
        Dim product = "T" & Guid.NewGuid().ToString("N").Substring(0, 6)
        ' The first run returns 1000, and a later run within the period returns 999.
        Assert.Equal(1000, gf_CheckTimeLock("Example Engineering Ltd", product, "Test", "2009V100"))
        Assert.Equal(999, gf_CheckTimeLock("Example Engineering Ltd", product, "Test", "2009V100"))
        Dim key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(BQTimeLock100Net.BQTimeLock.RegistryPath)
        ' Moving FirstRun back 46 days puts today one day past the 45-day evaluation.
        key.SetValue(product & "E_FirstRun", Today.AddDays(-46).ToString("yyyy-MM-dd"))
        key.Close()
        Using d As New Dialogs
            Dim code = gf_CheckTimeLock("Example Engineering Ltd", product, "Test", "2009V100")
            ' An ended evaluation gives some other positive code and shows the message.
            Assert.True(code > 0 AndAlso code <> 999 AndAlso code <> 1000)
            Assert.True(d.Shown("The evaluation period of Test has ended."))
        End Using
    End Sub

End Class
