' Keeps employee project assignments as rows of the EmployeeProjectData table, each linking a
' ProjectID and EmployeeID to an activity or expense ID with a unit count. The caller sets the ID
' and unit properties, calls InsertRecord, UpdateRecord, DeleteRecord or GetUnits, and then reads
' ConfirmationMessage for the outcome text. Rows are read into a DataSet table through an OleDb
' adapter, and its command builder writes inserts and updates back. Deletes go straight to the
' connection as SQL. The constructor loads the rows before it runs the schema query, and setting
' ProjectID only narrows what the next load fetches.
Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports System.IO.StringWriter

Namespace BQTimeEntry

    Public Class EmployeeProjectData


        ''' <summary>
        ''' _LineID is the row key used by DeleteRecord and UpdateRecord; InsertRecord ignores it
        ''' and gives each new row a fresh Guid.
        ''' </summary>
        Private _LineID As Object = Nothing
        Private _EmployeeID As String = String.Empty
        Private _ProjectID As String = String.Empty
        Private _ActivityID As String = String.Empty
        Private _ExpenseID As String = String.Empty
        ''' <summary>
        ''' The query ends at the equals sign so DeleteRecord can append the LineID in the brace
        ''' form that each database type expects.
        ''' </summary>
        Private _DelQuery As String = "DELETE FROM EmployeeProjectData WHERE LineID="
        Private Const _TableName As String = "EmployeeProjectData"
        Private _GetEmployeeProjectDataQuery As String = "SELECT * FROM EmployeeProjectData"
        ''' <summary>
        ''' Every insert, update, delete and validation path overwrites this, so ConfirmationMessage
        ''' describes only the most recent call.
        ''' </summary>
        Private _RtnMessage As String = "Data Saved Successfully"
        ''' <summary>
        ''' _AUnits carries activity units and _EUnits carries expense units; their property setters
        ''' keep both non-negative.
        ''' </summary>
        Private _AUnits As Double = 0.0
        Private _EUnits As Double = 0.0
        ''' <summary>
        ''' 0 marks an activity row and -1 an expense row, and this is the value written to the
        ''' IsExpense column.
        ''' </summary>
        Private _IsExpense As Short = 0
        Private _lastUpdated As Date = TimeZone.CurrentTimeZone.ToUniversalTime(Now)

        Private _Connection As OleDb.OleDbConnection = Nothing
        Private _DatabaseType As DataBaseType = BQTimeEntry.DataBaseType.MSAccess
        Private _ds_EmployeeProjectData As DataSet = Nothing
        Private _dt_EmployeeProjectData As DataTable = Nothing
        ''' <summary>
        ''' The adapter is replaced each time rows or the schema are loaded, and its command builder
        ''' derives the insert and update commands for Update from whatever select the adapter holds
        ''' at that moment.
        ''' </summary>
        Private _da_EmployeeProjectData As OleDbDataAdapter = Nothing
        Private _cb_Transaction As OleDbCommandBuilder

        Public Sub New(ByVal connection As OleDb.OleDbConnection, ByVal dbType As DataBaseType)
            _Connection = connection
            _DatabaseType = dbType
            _ds_EmployeeProjectData = New DataSet
            _dt_EmployeeProjectData = New DataTable
            ' Order matters: the first call fills the DataSet table and points
            ' _dt_EmployeeProjectData at it, so the schema query that follows fills that same
            ' table and leaves the adapter on the 1=2 select.
            Call _getEmployeeProjectData()
            Call GetEmployeeProjectDataTableSchema()
        End Sub

        'properties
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
                ' Switches the load query to a parameterized filter. It takes effect the next time
                ' _getEmployeeProjectData runs, for example on the next read of
                ' GetEmployeeProjectData, so the constructor's first load stays unfiltered.
                _GetEmployeeProjectDataQuery = "SELECT * FROM EmployeeProjectData" & " WHERE EmployeeProjectData.PROJECTID=?"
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
                ' Stores the absolute value, so setting -2.5 keeps 2.5.
                If Value < 0.0 Then
                    _AUnits = -Value
                Else
                    _AUnits = Value
                End If
            End Set
        End Property
        Public Property ControlUnits() As Double
            Get
                Return _EUnits
            End Get
            Set(ByVal Value As Double)
                If Value < 0.0 Then
                    _EUnits = -Value
                Else
                    _EUnits = Value
                End If
            End Set
        End Property
        Public ReadOnly Property IsExpense() As Boolean
            Get
                ' The Short converts to Boolean: 0 gives False and -1 gives True.
                Return _IsExpense
            End Get
        End Property
        Public WriteOnly Property DatabaseType() As DataBaseType
            Set(ByVal Value As DataBaseType)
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
                ' Each read reruns the query, which discards the cached rows and any local changes
                ' that Update has not yet sent.
                Call _getEmployeeProjectData()
                Return _dt_EmployeeProjectData
            End Get
        End Property

        'clears the datatable before filling it again
        Private Function _getEmployeeProjectData() As DataTable
            ' The command builder is tied to this adapter so later Update calls write back to the
            ' same table. OleDb binds the single ? placeholder by position and does not use the
            ' parameter name.
            _da_EmployeeProjectData = New OleDbDataAdapter(_GetEmployeeProjectDataQuery, _Connection)
            _cb_Transaction = New OleDbCommandBuilder(_da_EmployeeProjectData)
            If _GetEmployeeProjectDataQuery.IndexOf("?"c) >= 0 Then
                _da_EmployeeProjectData.SelectCommand.Parameters.AddWithValue("@ProjectID", _ProjectID)
            End If
            ' Clearing first stops Fill from appending a second copy of rows already loaded; on
            ' the first call the table does not exist yet, and Fill creates it.
            If _ds_EmployeeProjectData.Tables(_TableName) Is Nothing = False Then _ds_EmployeeProjectData.Tables(_TableName).Clear()
            _da_EmployeeProjectData.Fill(_ds_EmployeeProjectData, _TableName)
            _dt_EmployeeProjectData = _ds_EmployeeProjectData.Tables(_TableName)
            Return _dt_EmployeeProjectData
        End Function
        Private Sub GetEmployeeProjectDataTableSchema()
            ' The always-false condition returns no rows but gives Fill the column schema. The
            ' command builder here then bases later updates on this select.
            _da_EmployeeProjectData = New OleDbDataAdapter("Select * from EmployeeProjectData where 1=2", _Connection)
            _da_EmployeeProjectData.Fill(_dt_EmployeeProjectData)
            _cb_Transaction = New OleDbCommandBuilder(_da_EmployeeProjectData)
        End Sub
        Private Function CheckForDuplicateRecord(ByVal ID As String) As Boolean
            ' A missing project or employee ID is reported as not insertable rather than as a
            ' duplicate.
            If (_ProjectID.Equals(String.Empty) Or _EmployeeID.Equals(String.Empty)) Then
                _RtnMessage = "Please enter all the required fields" & _
                              ".Thank you!"
                Return False
            End If

            If _dt_EmployeeProjectData Is Nothing Then
                _dt_EmployeeProjectData = Me.GetEmployeeProjectData
            End If
            ' Quotes are doubled for the DataTable filter syntax, so an ID of O'Neil becomes
            ' 'O''Neil'. The search covers only rows currently in the table, and which rows those
            ' are depends on any ProjectID filter used when it was loaded.
            Dim dtr_employeeproject As DataRow() = _dt_EmployeeProjectData.Select("ProjectID='" & _
                                                                                  _ProjectID.Replace("'", "''") & _
                                                                                  "' AND EmployeeID='" & _
                                                                                  _EmployeeID.Replace("'", "''") & _
                                                                                  "' AND ID='" & ID.Replace("'", "''") & "'")

            ' True means no matching row exists, so the combination may be added.
            If dtr_employeeproject.Length = 0 Then
                Return True
            Else
                _RtnMessage = "Duplicate records not allowed."
                Return False
            End If
        End Function
        Public Function InsertRecord() As Boolean
            ' Result codes: "3" a row was saved, "1" activity rejected, "2" expense rejected; the
            ' expense step appends its code to the activity's. It stays empty when neither ID was
            ' given.
            Dim result As String = String.Empty
            If _ProjectID.Length = 0 Or _EmployeeID.Length = 0 Then
                _RtnMessage = "Please enter all the required fields" & _
                              ".Thank you!"
                Return False
            End If

            If _dt_EmployeeProjectData Is Nothing Then
                _dt_EmployeeProjectData = _getEmployeeProjectData()
            End If
            Try
                ' An activity and an expense can both be given, and each becomes its own row with
                ' a new LineID.
                If _ActivityID.Length > 0 Then
                    _IsExpense = 0
                    If CheckForDuplicateRecord(_ActivityID) Then
                        Dim dr_EmployeeProjectData As DataRow = _dt_EmployeeProjectData.NewRow
                        dr_EmployeeProjectData("LineID") = System.Guid.NewGuid
                        dr_EmployeeProjectData("ProjectID") = _ProjectID
                        dr_EmployeeProjectData("EmployeeID") = _EmployeeID
                        dr_EmployeeProjectData("IsExpense") = _IsExpense
                        dr_EmployeeProjectData("LastUpdated") = TimeZone.CurrentTimeZone.ToUniversalTime(Now)
                        dr_EmployeeProjectData("Units") = _AUnits
                        dr_EmployeeProjectData("ID") = _ActivityID
                        _dt_EmployeeProjectData.Rows.Add(dr_EmployeeProjectData)
                        ' Update sends every pending change in the table, so this row is stored
                        ' before the expense step runs, and a later failure does not undo it.
                        _da_EmployeeProjectData.Update(_dt_EmployeeProjectData)
                        'if you are here, data saved successfully
                        result = "3"
                    Else
                        result = "1"
                    End If

                End If
                If _ExpenseID.Length > 0 Then
                    _IsExpense = -1
                    ' This check runs against a table that may already hold the new activity row,
                    ' so an ExpenseID equal to the ActivityID is rejected.
                    If CheckForDuplicateRecord(_ExpenseID) Then
                        Dim dr_EmployeeProjectData As DataRow = _dt_EmployeeProjectData.NewRow
                        dr_EmployeeProjectData("LineID") = System.Guid.NewGuid
                        dr_EmployeeProjectData("ProjectID") = _ProjectID
                        dr_EmployeeProjectData("EmployeeID") = _EmployeeID
                        dr_EmployeeProjectData("IsExpense") = _IsExpense
                        dr_EmployeeProjectData("LastUpdated") = TimeZone.CurrentTimeZone.ToUniversalTime(Now)
                        dr_EmployeeProjectData("Units") = _EUnits
                        dr_EmployeeProjectData("ID") = _ExpenseID
                        _dt_EmployeeProjectData.Rows.Add(dr_EmployeeProjectData)
                        _da_EmployeeProjectData.Update(_dt_EmployeeProjectData)
                        'if you are here, data saved successfully
                        result = result & "3"
                    Else
                        result = result & "2"
                    End If
                End If

                ' For example, a saved activity followed by a duplicate expense gives "32", so the
                ' call returns False even though the activity row is already stored.
                If result.Contains("1") Or result.Contains("2") Then
                    _RtnMessage = "Some of the entries were not successfully saved as they would create duplicate entries."
                    Return False
                Else
                    ' An empty result means neither ActivityID nor ExpenseID was set.
                    If result = "" Then
                        _RtnMessage = "Incomplete entry."
                        Return False
                    Else
                        _RtnMessage = "Data saved successfully."
                        Return True
                    End If
                End If

            Catch e As Exception
                ' Database and column errors are reported through the message text instead of
                ' being thrown.
                _RtnMessage = e.Message
                Return False
            End Try


        End Function
        Public Function DeleteRecord() As Boolean
            Dim deleteQuery As String
            ' For Access the Guid text goes in braces without quotes; other database types get it
            ' as a quoted string in braces.
            If _DatabaseType = BQTimeEntry.DataBaseType.MSAccess Then
                deleteQuery = _DelQuery & "{" & _LineID.ToString & "}"
            Else
                deleteQuery = _DelQuery & "'{" & _LineID.ToString & "}'"
            End If

            Dim Command As OleDbCommand

            Try
                Command = New OleDbCommand(deleteQuery, _Connection)
                ' ExecuteNonQuery needs _Connection to be open already. Zero matching rows still
                ' counts as success here.
                Command.ExecuteNonQuery()
                _RtnMessage = "Data deleted successfully."
                Return True
            Catch e As Exception
                _RtnMessage = "An error occured while deleting an entry."
                Return False
            Finally
                Command = Nothing
            End Try
        End Function

        'custom function to allow either in addition of update
        'to update
        Public Function UpdateRecord() As Boolean
            Dim int_ActivityID As Boolean = False
            Dim int_ExpenseID As Boolean = False
            Dim Result As String = String.Empty
            If (_ProjectID.Equals(String.Empty) Or _EmployeeID.Equals(String.Empty)) Then
                _RtnMessage = "Please enter all the required fields" & _
                              ".Thank you!"
                Return False
            End If

            If _dt_EmployeeProjectData Is Nothing Then
                _dt_EmployeeProjectData = _getEmployeeProjectData()
            End If

            Dim dtr_employeeproject() As DataRow = Nothing
            ' LineID is matched as text in the local table. If no row matches, nothing is edited,
            ' and the code below still runs Update.
            dtr_employeeproject = _dt_EmployeeProjectData.Select("LineID='" & _LineID.ToString & "'")
            If (dtr_employeeproject.Length > 0) Then
                dtr_employeeproject(0).BeginEdit()
                If (_ActivityID.Trim.Length) > 0 Then

                    ' When the combination already exists, only Units changes, so the row keeps
                    ' its previous IDs.
                    If CheckForDuplicateRecord(_ActivityID) Then
                        _IsExpense = 0
                        dtr_employeeproject(0).Item("ProjectID") = _ProjectID
                        dtr_employeeproject(0).Item("EmployeeID") = _EmployeeID
                        dtr_employeeproject(0).Item("ID") = _ActivityID
                        dtr_employeeproject(0).Item("IsExpense") = _IsExpense
                        dtr_employeeproject(0).Item("Units") = _AUnits

                        int_ActivityID = True
                    Else

                        dtr_employeeproject(0).Item("Units") = _AUnits
                        int_ActivityID = True


                    End If
                End If
                ' If both IDs are set, this block writes to the same row after the activity block,
                ' so the expense values win.
                If (_ExpenseID.Trim.Length) > 0 Then
                    If CheckForDuplicateRecord(_ExpenseID) Then
                        _IsExpense = -1
                        dtr_employeeproject(0).Item("ProjectID") = _ProjectID
                        dtr_employeeproject(0).Item("EmployeeID") = _EmployeeID
                        dtr_employeeproject(0).Item("ID") = _ExpenseID
                        dtr_employeeproject(0).Item("IsExpense") = _IsExpense
                        dtr_employeeproject(0).Item("Units") = _EUnits
                        int_ExpenseID = True

                    Else
                        dtr_employeeproject(0).Item("Units") = _EUnits
                        int_ExpenseID = True

                    End If
                End If

                dtr_employeeproject(0).Item("LastUpdated") = TimeZone.CurrentTimeZone.ToUniversalTime(Now)
                dtr_employeeproject(0).EndEdit()
            End If

            Try
                _da_EmployeeProjectData.Update(_dt_EmployeeProjectData)
                ' True is returned whenever Update succeeds, including when no row matched LineID;
                ' in that case both flags stay False and the message asks for the required fields.
                If int_ActivityID Or int_ExpenseID Then
                    _RtnMessage = " Data Updated successfully."
                Else
                    _RtnMessage = "Please enter all the required fields" & _
                                  ".Thank you!"
                End If

                Return True
            Catch e As Exception
                _RtnMessage = e.Message
                Return False
            End Try
        End Function

        Public Function GetUnits(ByVal ID As String) As Double
            ' CheckForDuplicateRecord returns True when no row exists, so the function exits with
            ' the default 0.0. The same happens when either ID is empty.
            If CheckForDuplicateRecord(ID) Or _ProjectID.Length = 0 Or _EmployeeID.Length = 0 Then
                Exit Function
            Else
                'we now check whether the matching projectid, employeeid, ID combination exists or not

                Dim tmpRows As DataRow() = _dt_EmployeeProjectData.Select("ProjectID='" & _
                                                                                 _ProjectID.Replace("'", "''") & _
                                                                                 "' AND EmployeeID='" & _
                                                                                 _EmployeeID.Replace("'", "''") & _
                                                                                 "' AND ID='" & ID.Replace("'", "''") & "'")

                ' The found row's Units is copied into both unit fields, so ControlHours and
                ' ControlUnits then read the same value.
                _EUnits = CDbl(tmpRows(0).Item("Units"))
                _AUnits = CDbl(tmpRows(0).Item("Units"))
                Return CDbl(tmpRows(0).Item("Units"))
            End If

        End Function

    End Class

End Namespace
