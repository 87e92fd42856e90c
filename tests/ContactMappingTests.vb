''' <summary>frmContactMapping: the choices saved to the registry and read back.</summary>
Public Class ContactMappingTests

    Private Function Open(ByVal map As String) As frmContactMapping
        ' gs_ContactFieldMap must be set before the form is created, because the form is built
        ' right after.
        gs_ContactFieldMap = map
        Dim f As New frmContactMapping
        f.Show()
        Return f
    End Function

    <Fact>
    Public Sub RememberedChoicesComeBack()
        Dim f = Open("Employee")
        f.chkRemContactFMSetings.Checked = True
        f.cmbEmpVenEmailResource.Text = "E-Mail2"
        f.cmbEmpVenAddressResource.Text = "Business"
        ' Apply runs with "remember" ticked. The form is then closed and a new one opened, so the
        ' values can only come from what Apply stored.
        Run(f, "btnApply_Click", Nothing, Nothing)
        f.Close()
        f = Open("Employee")
        Assert.Equal("E-Mail2", f.cmbEmpVenEmailResource.Text)
        Assert.Equal("Business", f.cmbEmpVenAddressResource.Text)
        f.Close()
        ' The list is emptied first, so the value at index 0 must come from fillContactsettings
        ' reading the stored choices.
        al_EmpVenContactSettings.Clear()
        GlobalModule.fillContactsettings()
        Assert.Equal("Business", al_EmpVenContactSettings(0))
    End Sub

End Class
