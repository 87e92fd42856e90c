''' <summary>The public time-entry classes: the activities an employee may log on a project.</summary>
Public Class EmployeeProjectDataTests

    <Fact>
    Public Sub RowIsSavedOnceReadBackInBothNamespacesAndDeleted()
        OpenCompanyFile()
        Dim data As New BQTimeEntry.EmployeeProjectData(gDeclartion.cnGlobal, BQTimeEntry.DataBaseType.MSAccess)
        data.ProjectID = "P-100"
        data.EmployeeID = "JSMITH"
        data.ActivityID = "DESIGN"
        data.ControlHours = -12
        Assert.True(data.InsertRecord(), data.ConfirmationMessage)
        Assert.False(data.InsertRecord())
        Assert.Equal("Some of the entries were not successfully saved as they would create duplicate entries.", data.ConfirmationMessage)
        Assert.Equal(12.0, Scalar("SELECT Units FROM EmployeeProjectData WHERE ID = 'DESIGN'"))
        Dim other As New BQEmployeeProjectData.EmployeeProjectData(gDeclartion.cnGlobal, BQTimeEntry.DataBaseType.MSAccess)
        other.ProjectID = "P-100"
        other.EmployeeID = "JSMITH"
        Assert.Equal(12.0, other.GetUnits("DESIGN"))
        data.LineID = Scalar("SELECT LineID FROM EmployeeProjectData")
        Assert.True(data.DeleteRecord())
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM EmployeeProjectData"))
    End Sub

End Class
