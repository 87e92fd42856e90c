Imports IxvoTra

''' <summary>Sub main's routines: the data file from the registry, its version, AssistantDB.</summary>
Public Class StartTests

    <Fact>
    Public Sub DataFileFromTheRegistryIsOpenedWhenItsVersionFits()
        Dim path = OpenCompanyFile()
        DeclareRegistry.gp_WritetoReg("software\BRINOMEX\AS100", "Database", path)
        gDeclartion.gs_ConnectString = ""
        GlobalModule.gp_GetDBInfo("REG")
        Assert.True(gDeclartion.gb_fileOK)
        Assert.Equal(0, gDeclartion.gi_askforDatafile)
        Assert.Contains(path, gDeclartion.gs_ConnectString)
    End Sub

    <Fact>
    Public Sub DataFileOfAnotherVersionIsRefusedAndAMissingOneIsAskedFor()
        Dim path = OpenCompanyFile()
        Scalar("UPDATE Miscellaneous SET VersionNum = '9.00'")
        DeclareRegistry.gp_WritetoReg("software\BRINOMEX\AS100", "Database", path)
        Using d As New Dialogs
            GlobalModule.gp_GetDBInfo("REG")
            Assert.False(gDeclartion.gb_fileOK)
            DeclareRegistry.gp_WritetoReg("software\BRINOMEX\AS100", "Database", path & ".gone")
            gDeclartion.gi_askforDatafile = 0
            GlobalModule.gp_GetDBInfo("REG")
        End Using
        Assert.Equal(-1, gDeclartion.gi_askforDatafile)
    End Sub

    <Fact>
    Public Sub CreateNewFileMakesAssistantDBAndRecordsItsPath()
        Dim path = NewDataFilePath("assistant")
        GlobalModule.gf_CreateNewFile(path)
        Assert.Equal(path, DeclareRegistry.gf_GetfromReg("software\BRINOMEX\AS100", "AssistantDB"))
        Dim conn As Object = OpenConnection(path)
        Dim table = GlobalModule.gf_GetDataTable(conn, "SELECT DataKey, IsInBQ FROM Appointments", 0, 0, 0, True)
        Assert.Equal(0, table.Rows.Count)
        Assert.Equal(2, table.Columns.Count)
    End Sub

End Class
