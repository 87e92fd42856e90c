Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Imports System.Text.RegularExpressions

''' <summary>
''' The Assistant's own data file (AssistantDB): made on first run, and filled from Outlook's
''' calendar, contacts and tasks by the sync.
''' </summary>
Partial Module GlobalModule

    ''' <summary>
    ''' Makes the AssistantDB file with the tables that the sync writes and the main window reads,
    ''' and records its path in the registry value AssistantDB.
    ''' </summary>
    Public Function gf_CreateNewFile(ByVal filename As String) As Boolean
        IO.File.Create(filename).Close()
        Using conn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & filename & ";Jet OLEDB:Database Password=admin")
            conn.Open()
            For Each sql As String In New String() { _
                    "CREATE TABLE Appointments (DataKey VARCHAR(255) PRIMARY KEY, Subject VARCHAR(255), Location VARCHAR(255), StartDate DATETIME, EndDate DATETIME, AllDayEvent BIT, Description MEMO, IsInBQ BIT)", _
                    "CREATE TABLE Contacts (DataKey VARCHAR(255) PRIMARY KEY, FullName VARCHAR(255), CompanyName VARCHAR(255), Email VARCHAR(255), BusinessPhone VARCHAR(50))", _
                    "CREATE TABLE Tasks (DataKey VARCHAR(255) PRIMARY KEY, Subject VARCHAR(255), Status VARCHAR(50), Priority VARCHAR(50), PercentComplete INT, DueDate DATETIME, Description MEMO)"}
                Dim cmd As New OleDbCommand(sql, conn)
                cmd.ExecuteNonQuery()
            Next
        End Using
        gp_WritetoReg("software\BRINOMEX\AS100", "AssistantDB", filename)
        Return True
    End Function

    ''' <summary>The licence key stored in BQLicense for a product (any edition), or "".</summary>
    Public Function gf_StoredLicenseKey(ByVal prodCode As String) As String
        Dim cmd As New OleDbCommand("SELECT LicKey FROM BQLicense WHERE ProductCode LIKE ? AND LicKey <> ''", cnGlobal)
        cmd.Parameters.AddWithValue("@ProductCode", prodCode & "%")
        Return cmd.ExecuteScalar() & ""
    End Function

    ''' <summary>The Outlook folder of the EntryID, or the one the user picks when it is "".</summary>
    Private Function gf_GetOutlookFolder(ByVal entryID As String) As Outlook.MAPIFolder
        Dim ns As Outlook.NameSpace = CreateObject("Outlook.Application").GetNamespace("MAPI")
        If entryID = "" Then Return ns.PickFolder()
        Return ns.GetFolderFromID(entryID)
    End Function

    ''' <summary>Adds the row, or updates it when an item with that DataKey was stored before.</summary>
    Private Sub gp_StoreOutlookItem(ByVal conn As OleDbConnection, ByVal table As String, ByVal dataKey As String, ByVal columns As String(), ByVal values As Object())
        Dim exists As New OleDbCommand("SELECT COUNT(*) FROM " & table & " WHERE DataKey = ?", conn)
        exists.Parameters.AddWithValue("@DataKey", dataKey)
        Dim cmd As OleDbCommand
        If CInt(exists.ExecuteScalar()) > 0 Then
            cmd = New OleDbCommand("UPDATE " & table & " SET " & String.Join(" = ?, ", columns) & " = ? WHERE DataKey = ?", conn)
        Else
            cmd = New OleDbCommand("INSERT INTO " & table & " (" & String.Join(", ", columns) & ", DataKey) VALUES (" & String.Join(", ", Array.ConvertAll(columns, Function(c) "?")) & ", ?)", conn)
        End If
        For i As Integer = 0 To columns.Length - 1
            cmd.Parameters.AddWithValue("@" & columns(i), values(i))
        Next
        cmd.Parameters.AddWithValue("@DataKey", dataKey)
        cmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Stores the items of the folder (the EntryID's, or the one the user picks) in the table: the row
    ''' that values gives for each item, or none where it gives Nothing; entryID becomes the folder's
    ''' EntryID. False on failure or cancel.
    ''' </summary>
    Private Function gf_StoreOutlookFolder(ByRef entryID As String, ByRef folder As Outlook.MAPIFolder, ByVal table As String, ByVal columns As String(), ByVal values As Func(Of Outlook.OutlookItem, Object())) As Boolean
        Try
            folder = gf_GetOutlookFolder(entryID)
            If folder Is Nothing Then Return False
            entryID = folder.EntryID
            Using conn As New OleDbConnection(AssistantDBConnString)
                conn.Open()
                For Each item As Outlook.OutlookItem In folder.Items
                    Dim row As Object() = values(item)
                    If row IsNot Nothing Then gp_StoreOutlookItem(conn, table, item.EntryID, columns, row)
                Next
            End Using
            Return True
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, "VelroVio Assistant 2009", False)
            Return False
        End Try
    End Function

    ''' <summary>Stores the appointments that start between ld_StaticStartDate and ld_staticEndDate.</summary>
    Public Function gp_LoadOutlookAppointmentRecords(ByRef entryID As String) As Boolean
        Dim stored As Boolean = gf_StoreOutlookFolder(entryID, oAppointmentsFolder, "Appointments", _
            New String() {"Subject", "Location", "StartDate", "EndDate", "AllDayEvent", "Description", "IsInBQ"}, _
            Function(i)
                Dim item As Outlook.AppointmentItem = CType(i, Outlook.AppointmentItem)
                If item.Start < ld_StaticStartDate.Date OrElse item.Start >= ld_staticEndDate.Date.AddDays(1) Then Return Nothing
                Dim sent As Outlook.UserProperty = item.UserProperties.Item("ISInBQ")
                Return New Object() {item.Subject, item.Location, item.Start, item.End, item.AllDayEvent, item.Body, sent IsNot Nothing AndAlso CBool(sent.Value)}
            End Function)
        If stored Then IsLoaded_Appointment = True
        Return stored
    End Function

    Public Function gp_LoadOutlookContactsRecords(ByRef entryID As String) As Boolean
        Dim stored As Boolean = gf_StoreOutlookFolder(entryID, oContactsFolder, "Contacts", _
            New String() {"FullName", "CompanyName", "Email", "BusinessPhone"}, _
            Function(i)
                Dim item As Outlook.ContactItem = CType(i, Outlook.ContactItem)
                Return New Object() {item.FullName, item.CompanyName, item.Email1Address, item.BusinessTelephoneNumber}
            End Function)
        If stored Then IsLoaded_Contacts = True
        Return stored
    End Function

    ''' <summary>True when the task fits gs_Taskcriteria, e.g. [Status]='Completed' or [DueDate]>='1/2/2009'.</summary>
    Public Function gf_TaskMatchesCriteria(ByVal item As Outlook.TaskItem, ByVal criteria As String) As Boolean
        Dim m As Match = Regex.Match(criteria & "", "^\[(.+)\](>=|=)'(.*)'$")
        If Not m.Success Then Return True
        Dim value As String = m.Groups(3).Value
        Select Case m.Groups(1).Value.ToUpper
            Case "STATUS"
                Return value.ToUpper = "ALL" OrElse String.Equals(item.Status, value, StringComparison.OrdinalIgnoreCase)
            Case "PRIORITY"
                Return String.Equals(item.Priority, value, StringComparison.OrdinalIgnoreCase)
            Case "% COMPLETE"
                Return item.PercentComplete = Val(value)
            Case "DUEDATE"
                Return item.DueDate.Year < 4501 AndAlso item.DueDate.Date >= CDate(value).Date
        End Select
        Return True
    End Function

    Public Function gp_LoadOutlookTaskRecords(ByRef entryID As String) As Boolean
        Dim stored As Boolean = gf_StoreOutlookFolder(entryID, oTasksFolder, "Tasks", _
            New String() {"Subject", "Status", "Priority", "PercentComplete", "DueDate", "Description"}, _
            Function(i)
                Dim item As Outlook.TaskItem = CType(i, Outlook.TaskItem)
                If Not gf_TaskMatchesCriteria(item, gs_Taskcriteria) Then Return Nothing
                Return New Object() {item.Subject, item.Status, item.Priority, item.PercentComplete, item.DueDate, item.Body}
            End Function)
        If stored Then IsLoaded_Task = True
        Return stored
    End Function

End Module
