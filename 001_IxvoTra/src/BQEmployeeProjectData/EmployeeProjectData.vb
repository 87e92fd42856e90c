' Keeps an in-memory copy of the EmployeeProjectData table and writes employee-to-project links
' through an OleDb adapter, whose command builder generates the insert, update and delete
' commands. The constructor first loads rows with the current select query. It then refills the
' same table from a query that returns no rows, which leaves the adapter and command builder bound
' to that query for later saves. Callers set the ID and unit properties, call InsertRecord,
' UpdateRecord, DeleteRecord or GetUnits, and read ConfirmationMessage for the result text. Each
' row holds either an activity or an expense in the shared ID column, told apart by IsExpense (0
' or -1). Setting ProjectID narrows later reloads to that project.
Namespace BQEmployeeProjectData
    Public Class EmployeeProjectData

#Region "Member Variables"

        ''' <summary>
        ''' Row key used by UpdateRecord and DeleteRecord; InsertRecord generates its own Guid for
        ''' each new row and never reads this value.
        ''' </summary>
        Private _LineID As Object = Nothing
        Private _EmployeeID As String = String.Empty
        Private _ProjectID As String = String.Empty
        Private _ActivityID As String = String.Empty
        Private _ExpenseID As String = String.Empty

        ''' <summary>
        ''' DeleteRecord appends a "?" placeholder to this text and binds the LineID value to it.
        ''' </summary>
        Private _DelQuery As String = "DELETE FROM EmployeeProjectData WHERE LineID="
        Private Const _TableName As String = "EmployeeProjectData"
        ''' <summary>
        ''' Starts unfiltered; the ProjectID setter replaces it with a query ending in a "?"
        ''' placeholder, and _getEmployeeProjectData checks for that ending to decide whether to
        ''' bind the project ID.
        ''' </summary>
        Private _GetEmployeeProjectDataQuery As String = "SELECT * FROM EmployeeProjectData"
        ''' <summary>
        ''' Overwritten by InsertRecord and UpdateRecord, by DeleteRecord only on failure, and by
        ''' CheckForDuplicateRecord when a key is Nothing; ConfirmationMessage returns the last
        ''' value written.
        ''' </summary>
        Private _RtnMessage As String = "Data Saved Successfully"

        ''' <summary>
        ''' _AUnits backs ControlHours and is stored as Units on activity rows; _EUnits backs
        ''' ControlUnits and is stored as Units on expense rows.
        ''' </summary>
        Private _AUnits As Double = 0.0
        Private _EUnits As Double = 0.0
        ''' <summary>
        ''' 0 marks an activity row and -1 an expense row; the IsExpense property converts it, so 0
        ''' reads as False and -1 as True.
        ''' </summary>
        Private _IsExpense As Int16 = 0
        Private _lastUpdated As DateTime = Now

        Private _Connection As OleDb.OleDbConnection = Nothing
        Private _DatabaseType As BQTimeEntry.DataBaseType = BQTimeEntry.DataBaseType.MSAccess

        Private _ds_EmployeeProjectData As DataSet = Nothing
        Private _dt_EmployeeProjectData As DataTable = Nothing
        ''' <summary>
        ''' Holds whichever adapter was built last; InsertRecord and UpdateRecord save through it,
        ''' using the commands that _cb_Transaction derives from its select text.
        ''' </summary>
        Private _da_EmployeeProjectData As OleDb.OleDbDataAdapter = Nothing
        Private _cb_Transaction As OleDb.OleDbCommandBuilder

#End Region

#Region "Public Properties"

        ''' <summary>
        ''' Order matters: the first load creates the named table inside the dataset and points
        ''' _dt_EmployeeProjectData at it; the schema fill then merges column information into that
        ''' same table and leaves _da_EmployeeProjectData bound to the no-row query.
        ''' </summary>
        Public Sub New(ByVal connection As OleDb.OleDbConnection, ByVal databaseType As BQTimeEntry.DataBaseType)
            _Connection = connection
            _DatabaseType = databaseType
            _ds_EmployeeProjectData = New DataSet()
            _dt_EmployeeProjectData = New DataTable()
            _getEmployeeProjectData()
            GetEmployeeProjectDataTableSchema()
        End Sub

        Public Property LineID() As Object
            Get
                Return _LineID
            End Get
            Set(ByVal Value As Object)
                _LineID = Value
            End Set
        End Property

        Public Property EmployeeID() As String
            Get
                Return _EmployeeID
            End Get
            Set(ByVal Value As String)
                _EmployeeID = Value
            End Set
        End Property

        Public Property ProjectID() As String
            Get
                Return _ProjectID
            End Get
            Set(ByVal Value As String)
                _ProjectID = Value
                ' Only the query changes here; rows already loaded stay as they are until
                ' _getEmployeeProjectData runs again, for example through the
                ' GetEmployeeProjectData property.
                _GetEmployeeProjectDataQuery = "SELECT * FROM EmployeeProjectData WHERE EmployeeProjectData.PROJECTID=?"
            End Set
        End Property

        Public Property ActivityID() As String
            Get
                Return _ActivityID
            End Get
            Set(ByVal Value As String)
                _ActivityID = Value
            End Set
        End Property

        Public Property ExpenseID() As String
            Get
                Return _ExpenseID
            End Get
            Set(ByVal Value As String)
                _ExpenseID = Value
            End Set
        End Property

        Public Property ControlHours() As Double
            Get
                Return _AUnits
            End Get
            Set(ByVal Value As Double)
                _AUnits = Value
            End Set
        End Property

        Public Property ControlUnits() As Double
            Get
                Return _EUnits
            End Get
            Set(ByVal value As Double)
                _EUnits = value
            End Set
        End Property

        Public ReadOnly Property IsExpense() As Boolean
            Get
                Return _IsExpense
            End Get
        End Property

        Public WriteOnly Property DatabaseType() As BQTimeEntry.DataBaseType
            Set(ByVal Value As BQTimeEntry.DataBaseType)
                _DatabaseType = Value
            End Set
        End Property

        Public ReadOnly Property ConfirmationMessage() As String
            Get
                Return _RtnMessage
            End Get
        End Property

        Public ReadOnly Property GetEmployeeProjectData() As DataTable
            Get
                ' Each read queries the database again and replaces the adapter and its command builder.
                _getEmployeeProjectData()
                Return _dt_EmployeeProjectData
            End Get
        End Property

        ''' <summary>
        ''' Builds a new adapter and command builder for the current query. When the query is the
        ''' filtered one, it binds ProjectID, or an empty string if that is Nothing. It then refills
        ''' the dataset's EmployeeProjectData table and returns that table.
        ''' </summary>
        Private Function _getEmployeeProjectData() As DataTable
            _da_EmployeeProjectData = New OleDb.OleDbDataAdapter(_GetEmployeeProjectDataQuery, _Connection)
            _cb_Transaction = New OleDb.OleDbCommandBuilder(_da_EmployeeProjectData)
            If _GetEmployeeProjectDataQuery.EndsWith("?") Then
                _da_EmployeeProjectData.SelectCommand.Parameters.AddWithValue("?", If(_ProjectID, String.Empty))
            End If
            ' Without clearing, Fill would add the new result to the rows already held from the
            ' previous load.
            If (_ds_EmployeeProjectData.Tables(_TableName) Is Nothing = False) Then
                _ds_EmployeeProjectData.Tables(_TableName).Clear()
            End If

            _da_EmployeeProjectData.Fill(_ds_EmployeeProjectData, _TableName)
            _dt_EmployeeProjectData = _ds_EmployeeProjectData.Tables(_TableName)

            Return _dt_EmployeeProjectData
        End Function

#End Region

#Region "Private Methods"

        Private Sub GetEmployeeProjectDataTableSchema()
            ' The always-false condition returns no rows, so Fill brings in only the columns; the
            ' command builder then takes its table and column names from this select.
            _da_EmployeeProjectData = New OleDb.OleDbDataAdapter("Select * from EmployeeProjectData where 1=2", _Connection)
            _da_EmployeeProjectData.Fill(_dt_EmployeeProjectData)
            _cb_Transaction = New OleDb.OleDbCommandBuilder(_da_EmployeeProjectData)
        End Sub

        ''' <summary>
        ''' Returns True when no cached row has the same ProjectID, EmployeeID and ID, meaning the
        ''' ID is free to use. Returns False when such a row exists or when either key is Nothing.
        ''' It searches only the in-memory table, not the database.
        ''' </summary>
        Private Function CheckForDuplicateRecord(ByVal ID As String) As Boolean
            If _ProjectID Is Nothing Or _EmployeeID Is Nothing Then
                _RtnMessage = "Please enter all the required fields.Thank you!"
                Return False
            End If

            If _dt_EmployeeProjectData Is Nothing Then
                _dt_EmployeeProjectData = GetEmployeeProjectData
            End If

            ' Single quotes are doubled for DataTable filter syntax, so a ProjectID of A'B becomes
            ' 'A''B' in the expression.
            Dim EmployeeProjectDataRows() As DataRow = _dt_EmployeeProjectData.Select("ProjectID='" & _ProjectID.Replace("'", "''") & "' AND EmployeeID='" & _EmployeeID.Replace("'", "''") & "' AND ID='" & ID.Replace("'", "''") & "'")

            If EmployeeProjectDataRows.Length = 0 Then
                Return True
            Else
                Return False
            End If

        End Function

#End Region

#Region "Public Methods"

        ''' <summary>
        ''' Adds up to two rows, one for ActivityID and one for ExpenseID, each under a new Guid
        ''' LineID and each saved to the database at once. A row saved before a later duplicate
        ''' stays saved, even though the method then returns False.
        ''' </summary>
        Public Function InsertRecord() As Boolean
            ' Collects outcomes: "3" for each saved row, "1" for a duplicate activity, "2" for a
            ' duplicate expense, "" when neither ID was given.
            Dim Result As String = String.Empty

            ' Both keys must be non-empty; an empty ActivityID or ExpenseID only skips that part.
            If _ProjectID.Length() = 0 Or _EmployeeID.Length() = 0 Then
                _RtnMessage = "Please enter all the required fields.Thank you!"
                Return False
            End If

            If _dt_EmployeeProjectData Is Nothing Then
                _dt_EmployeeProjectData = _getEmployeeProjectData()
            End If

            Try
                If _ActivityID.Length > 0 Then
                    _IsExpense = 0
                    If CheckForDuplicateRecord(_ActivityID) Then
                        Dim drNewLine As DataRow = _dt_EmployeeProjectData.NewRow()
                        drNewLine.Item("LineID") = System.Guid.NewGuid()
                        drNewLine.Item("ProjectID") = _ProjectID
                        drNewLine.Item("EmployeeID") = _EmployeeID
                        drNewLine.Item("IsExpense") = _IsExpense
                        drNewLine.Item("LastUpdated") = Now()
                        drNewLine.Item("Units") = _AUnits
                        drNewLine.Item("ID") = _ActivityID
                        _dt_EmployeeProjectData.Rows.Add(drNewLine)
                        ' Update sends every row whose state is Added, Modified or Deleted, so
                        ' other pending changes in the table are saved here too.
                        _da_EmployeeProjectData.Update(_dt_EmployeeProjectData)
                        Result = "3"
                    Else
                        Result = "1"
                    End If
                End If

                If _ExpenseID.Length > 0 Then
                    _IsExpense = -1
                    If CheckForDuplicateRecord(_ExpenseID) Then
                        Dim drNewLine As DataRow = _dt_EmployeeProjectData.NewRow()
                        drNewLine.Item("LineID") = System.Guid.NewGuid()
                        drNewLine.Item("ProjectID") = _ProjectID
                        drNewLine.Item("EmployeeID") = _EmployeeID
                        drNewLine.Item("IsExpense") = _IsExpense
                        drNewLine.Item("LastUpdated") = Now()
                        drNewLine.Item("Units") = _EUnits
                        drNewLine.Item("ID") = _ExpenseID
                        _dt_EmployeeProjectData.Rows.Add(drNewLine)
                        _da_EmployeeProjectData.Update(_dt_EmployeeProjectData)
                        Result &= "3"
                    Else
                        Result &= "2"
                    End If
                End If

                ' Any duplicate fails, e.g. "32" when the activity was saved and the expense was a
                ' duplicate.
                If Result.Contains("1") Or Result.Contains("2") Then
                    _RtnMessage = "Some of the entries were not successfully saved as they would create duplicate entries."
                    Return False
                ElseIf Result = "" Then
                    _RtnMessage = "Incomplete entry."
                    Return False
                Else
                    _RtnMessage = "Data saved successfully."
                    Return True
                End If

            Catch ex As Exception
                _RtnMessage = ex.Message
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Runs its own DELETE command instead of going through the cached table, so the deleted
        ''' row stays in _dt_EmployeeProjectData until the next reload. ExecuteNonQuery needs the
        ''' connection to be open already. Any error, including a LineID that is Nothing or not a
        ''' Guid, gives False and keeps the exception message.
        ''' </summary>
        Public Function DeleteRecord() As Boolean
            Dim lineValue As Object
            Dim cmd As OleDb.OleDbCommand
            Try
                ' For MSAccess the key is bound as a Guid object; for other types it is bound as
                ' text in braces, so an ID text x is sent as "{x}".
                If _DatabaseType = BQTimeEntry.DataBaseType.MSAccess Then
                    lineValue = New Guid(_LineID.ToString())
                Else
                    lineValue = "{" & _LineID.ToString() & "}"
                End If

                cmd = New OleDb.OleDbCommand(_DelQuery & "?", _Connection)
                cmd.Parameters.AddWithValue("?", lineValue)
                cmd.ExecuteNonQuery()
                Return True
            Catch ex As Exception
                _RtnMessage = ex.Message
                Return False
            Finally
                cmd = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Edits the first cached row whose LineID matches, then saves the table. ProjectID,
        ''' EmployeeID and LastUpdated are always written. ID and IsExpense change only when the new
        ''' ID is not already used for this project and employee; otherwise only Units changes.
        ''' </summary>
        Public Function UpdateRecord() As Boolean
            Dim Result As Boolean = False
            Dim Result2 As String = String.Empty
            If _ProjectID Is Nothing Or _EmployeeID Is Nothing Then
                _RtnMessage = "Please enter all the required fields.Thank you!"
                Return False
            End If

            If _dt_EmployeeProjectData Is Nothing Then
                _dt_EmployeeProjectData = _getEmployeeProjectData()
            End If

            Dim EmployeeProjectDataRows() As DataRow = Nothing
            EmployeeProjectDataRows = _dt_EmployeeProjectData.Select("LineID='" & _LineID.ToString() & "'")
            If EmployeeProjectDataRows.Length > 0 Then
                EmployeeProjectDataRows(0).BeginEdit()
                EmployeeProjectDataRows(0).Item("ProjectID") = _ProjectID
                EmployeeProjectDataRows(0).Item("EmployeeID") = _EmployeeID
                EmployeeProjectDataRows(0).Item("LastUpdated") = Now()
                If _ActivityID.Trim().Length() > 0 Then
                    If CheckForDuplicateRecord(_ActivityID) Then
                        _IsExpense = 0
                        EmployeeProjectDataRows(0).Item("ID") = _ActivityID
                        EmployeeProjectDataRows(0).Item("IsExpense") = _IsExpense
                        EmployeeProjectDataRows(0).Item("Units") = _AUnits
                        Result = True
                    Else
                        EmployeeProjectDataRows(0).Item("Units") = _AUnits
                        Result = True
                    End If
                End If

                ' Checked after the activity, so when both IDs are given the expense values
                ' overwrite the activity values in the same row.
                If _ExpenseID.Trim().Length() > 0 Then
                    If CheckForDuplicateRecord(_ExpenseID) Then
                        _IsExpense = -1
                        EmployeeProjectDataRows(0).Item("ID") = _ExpenseID
                        EmployeeProjectDataRows(0).Item("IsExpense") = _IsExpense
                        EmployeeProjectDataRows(0).Item("Units") = _EUnits
                        Result = True
                    Else
                        EmployeeProjectDataRows(0).Item("Units") = _EUnits
                        Result = True
                    End If
                End If
                EmployeeProjectDataRows(0).EndEdit()
            End If

            ' Returns True whenever the save succeeds, even when no row matched or neither ID was
            ' given; Result only chooses the message.
            Try
                _da_EmployeeProjectData.Update(_dt_EmployeeProjectData)
                If Result = True Then
                    _RtnMessage = " Data Updated successfully."
                Else
                    _RtnMessage = "Please enter all the required fields.Thank you!"
                End If

                Return True
            Catch ex As Exception
                _RtnMessage = ex.Message
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Looks up the cached row for this project, employee and ID and copies its Units into both
        ''' ControlHours and ControlUnits. When no row matches, the If is skipped and the function
        ''' returns the Double default of 0.
        ''' </summary>
        Public Function GetUnits(ByVal ID As String) As Double
            ' CheckForDuplicateRecord returns False both for a match and for a missing key; the
            ' Nothing checks rule out the second case, so the Select below finds at least one row.
            If CheckForDuplicateRecord(ID) = False AndAlso _ProjectID IsNot Nothing AndAlso _EmployeeID IsNot Nothing Then
                Dim EmployeeProjectDataRows() As DataRow = _dt_EmployeeProjectData.Select("ProjectID='" & _ProjectID.Replace("'", "''") & "' AND EmployeeID='" & _EmployeeID.Replace("'", "''") & "' AND ID='" & ID.Replace("'", "''") & "'")
                _EUnits = CDbl(EmployeeProjectDataRows(0)("Units"))
                _AUnits = CDbl(EmployeeProjectDataRows(0)("Units"))
                Return CDbl(EmployeeProjectDataRows(0)("Units"))
            End If

        End Function

#End Region

    End Class

End Namespace
