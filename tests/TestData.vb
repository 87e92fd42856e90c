Imports IxvoTra

''' <summary>A company data file made from stubs/company.sql, with the program pointed at it.</summary>
Friend Module TestData

    Public Function NewDataFilePath(ByVal prefix As String) As String
        Return IO.Path.Combine(IO.Path.GetTempPath(), prefix & "-" & Guid.NewGuid().ToString("N") & ".mdb")
    End Function

    ''' <summary>Makes the file and opens the program's connection (cnGlobal) on it, as Sub main does.</summary>
    Public Function OpenCompanyFile() As String
        Dim path As String = NewDataFilePath("company")
        IO.File.Create(path).Close()
        gDeclartion.cnGlobal.Close()
        gDeclartion.Num_of_open_Cn = 0
        gDeclartion.gs_ConnectString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & path & ";Jet OLEDB:Database Password=admin"
        GlobalModule.gp_cnGlobal(True)
        Dim cmd = gDeclartion.cnGlobal.CreateCommand()
        cmd.CommandText = IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "company.sql"))
        cmd.ExecuteNonQuery()
        Return path
    End Function

    Public Function Scalar(ByVal sql As String) As Object
        Dim cmd = gDeclartion.cnGlobal.CreateCommand()
        cmd.CommandText = sql
        Return cmd.ExecuteScalar()
    End Function

End Module
