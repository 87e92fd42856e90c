Imports BQUserManagment100.TimeLockRegLic

''' <summary>The licence module: the 45-day evaluation, and keys refused by the licence DLL stand-in.</summary>
Public Class LicenceTests

    <Fact>
    Public Sub EvaluationRunsFortyFiveDaysFromTheFirstRunAndThenEnds()
        Dim product = "T" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Assert.Equal(1000, gf_CheckTimeLock("Example Engineering Ltd", product, "Test", "2009V100"))
        Assert.Equal(999, gf_CheckTimeLock("Example Engineering Ltd", product, "Test", "2009V100"))
        Dim key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(BQTimeLock100Net.BQTimeLock.RegistryPath)
        key.SetValue(product & "E_FirstRun", Today.AddDays(-46).ToString("yyyy-MM-dd"))
        key.Close()
        Using d As New Dialogs
            Dim code = gf_CheckTimeLock("Example Engineering Ltd", product, "Test", "2009V100")
            Assert.True(code > 0 AndAlso code <> 999 AndAlso code <> 1000)
            Assert.True(d.Shown("The evaluation period of Test has ended."))
        End Using
    End Sub

    <Fact>
    Public Sub EveryKeyIsRefusedAndTheProductStaysAnEvaluation()
        gvi_NumOfPaidUsers = 7
        Assert.Equal(1, gf_CheckLicensing("Example Engineering Ltd", "AS09", "VelroVio Assistant", "2009V100", "ABCD-EFGH-IJKL-MNOP", ""))
        Assert.Equal(0, gvi_NumOfPaidUsers)
        Assert.Equal("AS09E", gs_ProdCode)
        Assert.False(gf_ValidateLicenseKey("Example Engineering Ltd", "AS09E", "VelroVio Assistant", "2009V100", "ABCD-EFGH-IJKL-MNOP"))
        Assert.Equal(-1, gf_ValidateAndSaveRegKey("KEY", "Example Engineering Ltd", "AS09E", "2009V100"))
    End Sub

End Class
