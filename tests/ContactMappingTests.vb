Imports IxvoTra

''' <summary>frmContactMapping: the choices saved to the registry and read back.</summary>
Public Class ContactMappingTests

    Private Function Open(ByVal map As String) As frmContactMapping
        gDeclartion.gs_ContactFieldMap = map
        Dim f As New frmContactMapping
        f.Show()
        Return f
    End Function

    <Fact>
    Public Sub RememberedChoicesComeBackAndDefaultsReturnWhenNotRemembered()
        Dim f = Open("Employee")
        f.chkRemContactFMSetings.Checked = True
        f.cmbEmpVenEmailResource.Text = "E-Mail2"
        f.cmbEmpVenAddressResource.Text = "Business"
        Run(f, "btnApply_Click", Nothing, Nothing)
        f.Close()
        f = Open("Employee")
        Assert.Equal("E-Mail2", f.cmbEmpVenEmailResource.Text)
        Assert.Equal("Business", f.cmbEmpVenAddressResource.Text)
        f.Close()
        gDeclartion.al_EmpVenContactSettings.Clear()
        GlobalModule.fillContactsettings()
        Assert.Equal("Business", gDeclartion.al_EmpVenContactSettings(0))

        f = Open("Project")
        f.chkRemContactFMSetings.Checked = False
        Run(f, "btnApply_Click", Nothing, Nothing)
        f.Close()
        Assert.Equal("0", DeclareRegistry.gf_GetfromReg("Software\BRINOMEX\AS100\ContactSettings", "RemProjectContactSetings"))
    End Sub

    <Fact>
    Public Sub ClosingWithUnsavedChangesOffersToSave()
        Dim f = Open("Client")
        f.chkRemContactFMSetings.Checked = True
        f.cmbCliEmailResource.Text = "E-Mail"
        Run(f, "btnApply_Click", Nothing, Nothing)
        f.cmbCliEmailResource.Text = "E-Mail3"
        Using d As New Dialogs(DialogResult.Yes)
            f.Close()
            Assert.Equal(1, d.Messages.Count)
        End Using
        Assert.Equal("E-Mail3", DeclareRegistry.gf_GetfromReg("Software\BRINOMEX\AS100\ContactSettings", "cmbCliEmailResource"))
    End Sub

End Class
