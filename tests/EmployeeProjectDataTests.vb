''' <summary>The public time-entry classes: the activities an employee may log on a project.</summary>
Public Class EmployeeProjectDataTests

    <Fact>
    Public Sub RowIsSavedOnceReadBackInBothNamespacesAndDeleted()
        OpenCompanyFile()
        ' Both classes are built on the program's open connection, with the Access database type.
        Dim data As New BQTimeEntry.EmployeeProjectData(gDeclartion.cnGlobal, BQTimeEntry.DataBaseType.MSAccess)
        data.ProjectID = "P-100"
        data.EmployeeID = "JSMITH"
        data.ActivityID = "DESIGN"
        ' The negative hours are expected to be saved as 12 Units, so the sign is dropped on save.
        data.ControlHours = -12
        Assert.True(data.InsertRecord(), data.ConfirmationMessage)
        ' The same project, employee and activity a second time must be refused with the duplicate
        ' message.
        Assert.False(data.InsertRecord())
        Assert.Equal("Some of the entries were not successfully saved as they would create duplicate entries.", data.ConfirmationMessage)
        Assert.Equal(12.0, Scalar("SELECT Units FROM EmployeeProjectData WHERE ID = 'DESIGN'"))
        ' The class from the other namespace reads the row the first one wrote, using the same
        ' project and employee.
        Dim other As New BQEmployeeProjectData.EmployeeProjectData(gDeclartion.cnGlobal, BQTimeEntry.DataBaseType.MSAccess)
        other.ProjectID = "P-100"
        other.EmployeeID = "JSMITH"
        Assert.Equal(12.0, other.GetUnits("DESIGN"))
        ' LineID comes from the only row in the table, and DeleteRecord uses it to pick the row.
        data.LineID = Scalar("SELECT LineID FROM EmployeeProjectData")
        Assert.True(data.DeleteRecord())
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM EmployeeProjectData"))
    End Sub

    <Fact>
    Public Sub ReadBeforeSavingPartialDuplicateAndSecondDelete()
        OpenCompanyFile()
        ' The same steps run once per class. Both are typed Object, so each member call is
        ' late-bound.
        For Each data As Object In New Object() {New BQTimeEntry.EmployeeProjectData(gDeclartion.cnGlobal, BQTimeEntry.DataBaseType.MSAccess), New BQEmployeeProjectData.EmployeeProjectData(gDeclartion.cnGlobal, BQTimeEntry.DataBaseType.MSAccess)}
            data.ProjectID = "P-100"
            data.EmployeeID = "JSMITH"
            ' Reading before anything is saved must give an empty table.
            Assert.Equal(0, data.GetEmployeeProjectData.Rows.Count)
            data.ActivityID = "DESIGN"
            Assert.True(data.InsertRecord(), data.ConfirmationMessage)
            ' Saving MEET with ExpenseID DESIGN is refused as a duplicate. A MEET row still exists
            ' afterwards, since its LineID is deleted below, so the part that was not a duplicate
            ' is saved.
            data.ActivityID = "MEET"
            data.ExpenseID = "DESIGN"
            Assert.False(data.InsertRecord())
            Assert.Equal("Some of the entries were not successfully saved as they would create duplicate entries.", data.ConfirmationMessage)
            ' Both rows must delete successfully. The count check leaves the table empty before
            ' the second class runs.
            For Each line As Object In New Object() {Scalar("SELECT LineID FROM EmployeeProjectData WHERE ID = 'DESIGN'"), Scalar("SELECT LineID FROM EmployeeProjectData WHERE ID = 'MEET'")}
                data.LineID = line
                Assert.True(data.DeleteRecord(), data.ConfirmationMessage)
            Next
            Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM EmployeeProjectData"))
        Next
    End Sub

End Class
