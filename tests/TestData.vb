<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>A company data file made from stubs/company.sql, with the program pointed at it.</summary>
Friend Module TestData

    Public Function NewDataFilePath(ByVal prefix As String) As String
        Return IO.Path.Combine(IO.Path.GetTempPath(), prefix & "-" & Guid.NewGuid().ToString("N") & ".mdb")
    End Function

    ''' <summary>Makes the file and opens the program's connection (cnGlobal) on it, as Sub main does.</summary>
    Public Function OpenCompanyFile() As String
        Dim path As String = NewDataFilePath("company")
        IO.File.Create(path).Close()
        cnGlobal.Close()
        Num_of_open_Cn = 0
        gs_ConnectString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & path & ";Jet OLEDB:Database Password=admin"
        GlobalModule.gp_cnGlobal(True)
        Dim cmd = cnGlobal.CreateCommand()
        cmd.CommandText = IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "company.sql"))
        cmd.ExecuteNonQuery()
        Return path
    End Function

    ''' <summary>Runs a routine that is not public, as the form's own event would.</summary>
    Public Function Run(ByVal target As Object, ByVal name As String, ParamArray args As Object()) As Object
        Dim m = target.GetType().GetMethods(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).First(Function(x) x.Name = name AndAlso x.GetParameters().Length = args.Length)
        Try
            Return m.Invoke(target, args)
        Catch ex As Reflection.TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    ''' <summary>An Outlook store (the stand-in's folder) with these items, and an empty AssistantDB for the program.</summary>
    Public Sub NewOutlookStore(ByVal calendar As String, Optional ByVal contacts As String = "", Optional ByVal tasks As String = "")
        Dim store = IO.Path.Combine(IO.Path.GetTempPath(), "outlook-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(store)
        IO.File.WriteAllText(IO.Path.Combine(store, "Calendar.txt"), calendar)
        IO.File.WriteAllText(IO.Path.Combine(store, "Contacts.txt"), contacts)
        IO.File.WriteAllText(IO.Path.Combine(store, "Tasks.txt"), tasks)
        DeclareRegistry.gp_WritetoReg("software\BRINOMEX\AS100", "OutlookStore", store)
        Dim db = NewDataFilePath("assistant")
        GlobalModule.gf_CreateNewFile(db)
        AssistantDBConnString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & db
    End Sub

    Public Function Scalar(ByVal sql As String) As Object
        Dim cmd = cnGlobal.CreateCommand()
        cmd.CommandText = sql
        Return cmd.ExecuteScalar()
    End Function

End Module
