''' <summary>Sub main's routines: the data file from the registry and its version.</summary>
Public Class StartTests

    <Fact>
    Public Sub DataFileFromTheRegistryIsOpenedWhenItsVersionFits()
        Dim path = OpenCompanyFile()
        DeclareRegistry.gp_WritetoReg("software\BRINOMEX\AS100", "Database", path)
        ' The connect string is emptied, so the Contains check proves gp_GetDBInfo built it from
        ' the registered path.
        gs_ConnectString = ""
        GlobalModule.gp_GetDBInfo("REG")
        Assert.True(gb_fileOK)
        Assert.Equal(0, gi_askforDatafile)
        Assert.Contains(path, gs_ConnectString)
    End Sub

    <Fact>
    Public Sub DataFileOfAnotherVersionIsRefusedAndAMissingOneIsAskedFor()
        Dim path = OpenCompanyFile()
        ' A different VersionNum makes the same file one that must be refused.
        Scalar("UPDATE Miscellaneous SET VersionNum = '9.00'")
        DeclareRegistry.gp_WritetoReg("software\BRINOMEX\AS100", "Database", path)
        Using d As New Dialogs
            GlobalModule.gp_GetDBInfo("REG")
            Assert.False(gb_fileOK)
            ' A path that does not exist makes gi_askforDatafile -1, so the user is asked for a
            ' file. Dialogs answers any message from either call.
            DeclareRegistry.gp_WritetoReg("software\BRINOMEX\AS100", "Database", path & ".gone")
            gi_askforDatafile = 0
            GlobalModule.gp_GetDBInfo("REG")
        End Using
        Assert.Equal(-1, gi_askforDatafile)
    End Sub

End Class
