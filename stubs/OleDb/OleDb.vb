' Stand-in for System.Data.OleDb: Mono's own throws "OleDb is not implemented". These classes keep
' the OleDb names and members that the program calls and hand the work on to SQLite through Mono's
' Mono.Data.Sqlite provider. "Data Source=" names the data file (an SQLite file, whatever its
' extension); the Jet password is not checked. Jet forms that SQLite reads otherwise are translated.
Imports System.Data.Common
Imports System.Text.RegularExpressions

Namespace Global.System.Data.OleDb

    ''' <summary>A failed command, with the Jet error code that the program tests for.</summary>
    Public Class OleDbException
        Inherits Runtime.InteropServices.ExternalException
        ''' <summary>Jet's code for a table or query that does not exist.</summary>
        Public Const NoSuchTable As Integer = -2147217865
        Public Const Failed As Integer = -2147467259
        ''' <summary>
        ''' In System.Data.OleDb, OleDbException derives from DbException and lists the provider's
        ''' errors in Errors. This one derives straight from ExternalException, so a Catch of
        ''' DbException does not take it, and the code lives only in HResult.
        ''' </summary>
        Public Sub New(ByVal message As String, ByVal errorCode As Integer, ByVal inner As Exception)
            MyBase.New(message, inner)
            HResult = errorCode
        End Sub
        Friend Shared Function From(ByVal ex As Exception) As OleDbException
            ' Only two codes come out. A message holding "no such table", such as SQLite's "no
            ' such table: Orders", gives NoSuchTable. Every other failure, constraint and syntax
            ' errors alike, gives Failed, where Jet reports a distinct code for each.
            Dim code As Integer = If(ex.Message.IndexOf("no such table", StringComparison.OrdinalIgnoreCase) >= 0, NoSuchTable, Failed)
            Return New OleDbException(ex.Message, code, ex)
        End Function
    End Class

    Public NotInheritable Class OleDbConnection
        Inherits DbConnection

        Private Shared factory As DbProviderFactory
        Private _connectionString As String = ""
        Friend Inner As DbConnection

        Public Sub New()
        End Sub
        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Friend Shared ReadOnly Property Provider() As DbProviderFactory
            Get
                If factory Is Nothing Then
                    Dim asm As Reflection.Assembly = Reflection.Assembly.Load("Mono.Data.Sqlite, Version=4.0.0.0, Culture=neutral, PublicKeyToken=0738eb9f132ed756")
                    factory = CType(asm.GetType("Mono.Data.Sqlite.SqliteFactory").GetField("Instance").GetValue(Nothing), DbProviderFactory)
                End If
                Return factory
            End Get
        End Property

        Public Overrides Property ConnectionString() As String
            Get
                Return _connectionString
            End Get
            Set(ByVal value As String)
                _connectionString = If(value, "")
            End Set
        End Property

        ''' <summary>The data file that "Data Source=" names, with the path made this system's.</summary>
        Public Overrides ReadOnly Property DataSource() As String
            Get
                Dim m As Match = Regex.Match(_connectionString, "Data Source\s*=\s*(""[^""]*""|[^;]*)", RegexOptions.IgnoreCase)
                If Not m.Success Then Return ""
                ' System.Data.OleDb returns the value as written. Here quotes are trimmed and
                ' backslashes become this system's separator, so Data Source="data\shop.mdb" gives
                ' data/shop.mdb on Linux.
                Return m.Groups(1).Value.Trim().Trim(""""c).Replace("\"c, IO.Path.DirectorySeparatorChar)
            End Get
        End Property

        Public Overrides ReadOnly Property Database() As String
            Get
                Return IO.Path.GetFileNameWithoutExtension(DataSource)
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion() As String
            Get
                Return "04.00.0000"
            End Get
        End Property

        Public Overrides ReadOnly Property State() As ConnectionState
            Get
                Return If(Inner Is Nothing, ConnectionState.Closed, Inner.State)
            End Get
        End Property

        ''' <summary>Opens the data file; like Jet, a file that isn't there is an error.</summary>
        Public Overrides Sub Open()
            If State = ConnectionState.Open Then Throw New InvalidOperationException("The connection is already open.")
            Dim file As String = DataSource
            If Not IO.File.Exists(file) Then Throw New OleDbException("Could not find file '" & file & "'.", OleDbException.Failed, Nothing)
            Inner = Provider.CreateConnection()
            Inner.ConnectionString = "Data Source=" & file & ";Version=3;Default Timeout=30;Journal Mode=WAL"
            Inner.Open()
            Using c As DbCommand = Inner.CreateCommand()
                c.CommandText = "PRAGMA busy_timeout=30000;"
                c.ExecuteNonQuery()
            End Using
        End Sub

        Public Overrides Sub Close()
            If Inner IsNot Nothing Then
                Inner.Close()
                Inner.Dispose()
                Inner = Nothing
            End If
        End Sub

        Public Overrides Sub ChangeDatabase(ByVal databaseName As String)
            Throw New NotSupportedException()
        End Sub

        Protected Overrides Function BeginDbTransaction(ByVal isolationLevel As IsolationLevel) As DbTransaction
            ' With the connection closed, Inner is Nothing and this throws NullReferenceException,
            ' where System.Data.OleDb throws InvalidOperationException. The transaction returned
            ' is the SQLite provider's, not an OleDbTransaction.
            Return Inner.BeginTransaction(isolationLevel)
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return New OleDbCommand("", Me)
        End Function

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    Public NotInheritable Class OleDbParameter
        Inherits DbParameter
        Public Overrides Property DbType() As DbType = DbType.Object
        Public Overrides Property Direction() As ParameterDirection = ParameterDirection.Input
        Public Overrides Property IsNullable() As Boolean
        Public Overrides Property ParameterName() As String = ""
        Public Overrides Property Size() As Integer
        Public Overrides Property SourceColumn() As String = ""
        Public Overrides Property SourceColumnNullMapping() As Boolean
        Public Overrides Property SourceVersion() As DataRowVersion = DataRowVersion.Current
        Public Overrides Property Value() As Object
        Public Sub New()
        End Sub
        Public Sub New(ByVal name As String, ByVal value As Object)
            ParameterName = name
            Me.Value = value
        End Sub
        Public Overrides Sub ResetDbType()
            DbType = DbType.Object
        End Sub
    End Class

    Public NotInheritable Class OleDbParameterCollection
        Inherits DbParameterCollection
        Private ReadOnly list As New List(Of OleDbParameter)

        Public Function AddWithValue(ByVal parameterName As String, ByVal value As Object) As OleDbParameter
            Dim p As New OleDbParameter(parameterName, value)
            list.Add(p)
            Return p
        End Function
        Public Overrides Function Add(ByVal value As Object) As Integer
            list.Add(CType(value, OleDbParameter))
            Return list.Count - 1
        End Function
        Public Overrides Sub AddRange(ByVal values As Array)
            For Each v As Object In values
                Add(v)
            Next
        End Sub
        Public Overrides Sub Clear()
            list.Clear()
        End Sub
        Public Overrides Function Contains(ByVal value As Object) As Boolean
            Return list.Contains(TryCast(value, OleDbParameter))
        End Function
        Public Overrides Function Contains(ByVal value As String) As Boolean
            Return IndexOf(value) >= 0
        End Function
        Public Overrides Sub CopyTo(ByVal array As Array, ByVal index As Integer)
            CType(list, ICollection).CopyTo(array, index)
        End Sub
        Public Overrides ReadOnly Property Count() As Integer
            Get
                Return list.Count
            End Get
        End Property
        Public Overrides Function GetEnumerator() As IEnumerator
            Return list.GetEnumerator()
        End Function
        Public Overrides Function IndexOf(ByVal value As Object) As Integer
            Return list.IndexOf(TryCast(value, OleDbParameter))
        End Function
        Public Overrides Function IndexOf(ByVal parameterName As String) As Integer
            Return list.FindIndex(Function(p) String.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase))
        End Function
        Public Overrides Sub Insert(ByVal index As Integer, ByVal value As Object)
            list.Insert(index, CType(value, OleDbParameter))
        End Sub
        Public Overrides Sub Remove(ByVal value As Object)
            list.Remove(TryCast(value, OleDbParameter))
        End Sub
        Public Overrides Sub RemoveAt(ByVal index As Integer)
            list.RemoveAt(index)
        End Sub
        Public Overrides Sub RemoveAt(ByVal parameterName As String)
            RemoveAt(IndexOf(parameterName))
        End Sub
        Default Public Shadows Property Item(ByVal index As Integer) As OleDbParameter
            Get
                Return list(index)
            End Get
            Set(ByVal value As OleDbParameter)
                list(index) = value
            End Set
        End Property
        Protected Overrides Function GetParameter(ByVal index As Integer) As DbParameter
            Return list(index)
        End Function
        Protected Overrides Function GetParameter(ByVal parameterName As String) As DbParameter
            Return list(IndexOf(parameterName))
        End Function
        Protected Overrides Sub SetParameter(ByVal index As Integer, ByVal value As DbParameter)
            list(index) = CType(value, OleDbParameter)
        End Sub
        Protected Overrides Sub SetParameter(ByVal parameterName As String, ByVal value As DbParameter)
            list(IndexOf(parameterName)) = CType(value, OleDbParameter)
        End Sub
        Public Overrides ReadOnly Property SyncRoot() As Object
            Get
                Return list
            End Get
        End Property
        Public Overrides ReadOnly Property IsFixedSize() As Boolean
            Get
                Return False
            End Get
        End Property
        Public Overrides ReadOnly Property IsReadOnly() As Boolean
            Get
                Return False
            End Get
        End Property
        Public Overrides ReadOnly Property IsSynchronized() As Boolean
            Get
                Return False
            End Get
        End Property
    End Class

    Public NotInheritable Class OleDbCommand
        Inherits DbCommand

        Private ReadOnly _parameters As New OleDbParameterCollection
        Public Overrides Property CommandText() As String = ""
        Public Overrides Property CommandTimeout() As Integer = 30
        Public Overrides Property CommandType() As CommandType = CommandType.Text
        Public Overrides Property DesignTimeVisible() As Boolean
        Public Overrides Property UpdatedRowSource() As UpdateRowSource = UpdateRowSource.None
        Public Shadows Property Connection() As OleDbConnection
        Public Shadows Property Transaction() As DbTransaction

        Public Sub New()
        End Sub
        Public Sub New(ByVal commandText As String, ByVal connection As OleDbConnection)
            Me.CommandText = commandText
            Me.Connection = connection
        End Sub

        Public Shadows ReadOnly Property Parameters() As OleDbParameterCollection
            Get
                Return _parameters
            End Get
        End Property
        Protected Overrides ReadOnly Property DbParameterCollection() As DbParameterCollection
            Get
                Return _parameters
            End Get
        End Property
        Protected Overrides Property DbConnection() As DbConnection
            Get
                Return Connection
            End Get
            Set(ByVal value As DbConnection)
                Connection = CType(value, OleDbConnection)
            End Set
        End Property
        Protected Overrides Property DbTransaction() As DbTransaction
            Get
                Return Transaction
            End Get
            Set(ByVal value As DbTransaction)
                Transaction = value
            End Set
        End Property

        ''' <summary>The SQLite command for this one: the SQL translated, the parameters bound by position.</summary>
        Private Function Prepared() As DbCommand
            If Connection Is Nothing OrElse Connection.State <> ConnectionState.Open Then
                Throw New InvalidOperationException("ExecuteReader requires an open and available Connection.")
            End If
            Dim c As DbCommand = Connection.Inner.CreateCommand()
            c.CommandText = Translate(CommandText)
            c.CommandTimeout = CommandTimeout
            ' Without a Transaction set, the command still runs on the SQLite connection and so
            ' joins any transaction open on it. System.Data.OleDb instead throws
            ' InvalidOperationException when the connection has a pending local transaction that
            ' the command was not given.
            If Transaction IsNot Nothing Then c.Transaction = Transaction
            For Each p As OleDbParameter In _parameters
                Dim q As DbParameter = c.CreateParameter()
                q.Value = ToJet(p.Value)
                c.Parameters.Add(q)
            Next
            Return c
        End Function

        ''' <summary>Values as Jet keeps them: Yes is -1.</summary>
        Private Shared Function ToJet(ByVal value As Object) As Object
            If value Is Nothing Then Return DBNull.Value
            If TypeOf value Is Boolean Then Return If(CBool(value), -1, 0)
            Return value
        End Function

        ''' <summary>Jet SQL that SQLite reads otherwise: True/False, #date# and {GUID} literals (GUIDs are kept as 16-byte blobs).</summary>
        Friend Shared Function Translate(ByVal sql As String) As String
            ' Split with a capturing group keeps quoted literals at the odd indices, so only the
            ' even parts are rewritten. For example, WHERE Done = True AND Name = 'True' splits
            ' into WHERE Done = True AND Name = , then 'True', then an empty part, and joins back
            ' as WHERE Done = -1 AND Name = 'True'.
            Dim parts As String() = Regex.Split(sql, "('(?:[^']|'')*')")
            For i As Integer = 0 To parts.Length - 1 Step 2
                Dim s As String = parts(i)
                s = Regex.Replace(s, "\bTrue\b", "-1", RegexOptions.IgnoreCase)
                s = Regex.Replace(s, "\bFalse\b", "0", RegexOptions.IgnoreCase)
                ' CDate reads the text between the # signs in the current culture, whereas Jet
                ' reads it month first in any culture. Under a day-first culture, day and month
                ' therefore swap.
                s = Regex.Replace(s, "#([^#\r\n]+)#", Function(m) "'" & CDate(m.Groups(1).Value).ToString("yyyy-MM-dd HH:mm:ss") & "'")
                ' The GUID becomes a blob literal of its 16 bytes in Guid.ToByteArray order, where
                ' the first three groups are little-endian. It matches only columns that hold
                ' GUIDs in that byte order.
                s = Regex.Replace(s, "\{([0-9A-Fa-f]{8}(?:-[0-9A-Fa-f]{4}){3}-[0-9A-Fa-f]{12})\}", Function(m) "X'" & BitConverter.ToString(New Guid(m.Groups(1).Value).ToByteArray()).Replace("-", "") & "'")
                parts(i) = s
            Next
            Return String.Join("", parts)
        End Function

        Public Shadows Function ExecuteReader() As OleDbDataReader
            Return ExecuteReader(CommandBehavior.Default)
        End Function
        Public Shadows Function ExecuteReader(ByVal behavior As CommandBehavior) As OleDbDataReader
            Dim c As DbCommand = Prepared()
            Try
                Return New OleDbDataReader(c.ExecuteReader(behavior), c)
            Catch ex As DbException
                Throw OleDbException.From(ex)
            End Try
        End Function
        Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As DbDataReader
            Return ExecuteReader(behavior)
        End Function
        Public Overrides Function ExecuteNonQuery() As Integer
            Using c As DbCommand = Prepared()
                Try
                    Return c.ExecuteNonQuery()
                Catch ex As DbException
                    Throw OleDbException.From(ex)
                End Try
            End Using
        End Function
        Public Overrides Function ExecuteScalar() As Object
            Using c As DbCommand = Prepared()
                Try
                    Return c.ExecuteScalar()
                Catch ex As DbException
                    Throw OleDbException.From(ex)
                End Try
            End Using
        End Function
        Public Overrides Sub Cancel()
        End Sub
        Public Overrides Sub Prepare()
        End Sub
        Protected Overrides Function CreateDbParameter() As DbParameter
            Return New OleDbParameter()
        End Function
    End Class

    ''' <summary>Reads the rows of a command; the SQLite reader underneath does the work.</summary>
    Public NotInheritable Class OleDbDataReader
        Inherits DbDataReader
        Private ReadOnly inner As DbDataReader
        Private ReadOnly command As DbCommand
        Friend Sub New(ByVal inner As DbDataReader, ByVal command As DbCommand)
            Me.inner = inner
            Me.command = command
        End Sub
        Public Overrides Function Read() As Boolean
            Return inner.Read()
        End Function
        Public Overrides Function NextResult() As Boolean
            Return inner.NextResult()
        End Function
        Public Overrides Sub Close()
            inner.Close()
            command.Dispose()
        End Sub
        Public Overrides Function GetSchemaTable() As DataTable
            Return inner.GetSchemaTable()
        End Function
        Public Overrides ReadOnly Property Depth() As Integer
            Get
                Return inner.Depth
            End Get
        End Property
        Public Overrides ReadOnly Property FieldCount() As Integer
            Get
                Return inner.FieldCount
            End Get
        End Property
        Public Overrides ReadOnly Property HasRows() As Boolean
            Get
                Return inner.HasRows
            End Get
        End Property
        Public Overrides ReadOnly Property IsClosed() As Boolean
            Get
                Return inner.IsClosed
            End Get
        End Property
        Public Overrides ReadOnly Property RecordsAffected() As Integer
            Get
                Return inner.RecordsAffected
            End Get
        End Property
        Default Public Overrides ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Return inner.GetValue(ordinal)
            End Get
        End Property
        Default Public Overrides ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return inner.GetValue(inner.GetOrdinal(name))
            End Get
        End Property
        Public Overrides Function GetBoolean(ByVal ordinal As Integer) As Boolean
            ' The typed getters convert with the Convert class rather than demanding the column's
            ' own type. So GetInt32 on text "12" gives 12 and GetString on a number gives its
            ' text, where System.Data.OleDb throws InvalidCastException.
            Return Convert.ToBoolean(inner.GetValue(ordinal))
        End Function
        Public Overrides Function GetByte(ByVal ordinal As Integer) As Byte
            Return Convert.ToByte(inner.GetValue(ordinal))
        End Function
        Public Overrides Function GetBytes(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Return inner.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function
        Public Overrides Function GetChar(ByVal ordinal As Integer) As Char
            Return Convert.ToChar(inner.GetValue(ordinal))
        End Function
        Public Overrides Function GetChars(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer() As Char, ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Return inner.GetChars(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function
        Public Overrides Function GetDataTypeName(ByVal ordinal As Integer) As String
            Return inner.GetDataTypeName(ordinal)
        End Function
        Public Overrides Function GetDateTime(ByVal ordinal As Integer) As Date
            Return Convert.ToDateTime(inner.GetValue(ordinal))
        End Function
        Public Overrides Function GetDecimal(ByVal ordinal As Integer) As Decimal
            Return Convert.ToDecimal(inner.GetValue(ordinal))
        End Function
        Public Overrides Function GetDouble(ByVal ordinal As Integer) As Double
            Return Convert.ToDouble(inner.GetValue(ordinal))
        End Function
        Public Overrides Function GetEnumerator() As IEnumerator
            Return New DbEnumerator(Me)
        End Function
        Public Overrides Function GetFieldType(ByVal ordinal As Integer) As Type
            Return inner.GetFieldType(ordinal)
        End Function
        Public Overrides Function GetFloat(ByVal ordinal As Integer) As Single
            Return Convert.ToSingle(inner.GetValue(ordinal))
        End Function
        Public Overrides Function GetGuid(ByVal ordinal As Integer) As Guid
            Return inner.GetGuid(ordinal)
        End Function
        Public Overrides Function GetInt16(ByVal ordinal As Integer) As Short
            Return Convert.ToInt16(inner.GetValue(ordinal))
        End Function
        Public Overrides Function GetInt32(ByVal ordinal As Integer) As Integer
            Return Convert.ToInt32(inner.GetValue(ordinal))
        End Function
        Public Overrides Function GetInt64(ByVal ordinal As Integer) As Long
            Return Convert.ToInt64(inner.GetValue(ordinal))
        End Function
        Public Overrides Function GetName(ByVal ordinal As Integer) As String
            Return inner.GetName(ordinal)
        End Function
        Public Overrides Function GetOrdinal(ByVal name As String) As Integer
            Return inner.GetOrdinal(name)
        End Function
        Public Overrides Function GetString(ByVal ordinal As Integer) As String
            Return Convert.ToString(inner.GetValue(ordinal))
        End Function
        Public Overrides Function GetValue(ByVal ordinal As Integer) As Object
            Return inner.GetValue(ordinal)
        End Function
        Public Overrides Function GetValues(ByVal values() As Object) As Integer
            Return inner.GetValues(values)
        End Function
        Public Overrides Function IsDBNull(ByVal ordinal As Integer) As Boolean
            Return inner.IsDBNull(ordinal)
        End Function
    End Class

    Public NotInheritable Class OleDbDataAdapter
        Inherits DbDataAdapter
        Public Event RowUpdating As EventHandler(Of RowUpdatingEventArgs)

        Public Sub New()
        End Sub
        Public Sub New(ByVal selectCommand As OleDbCommand)
            Me.SelectCommand = selectCommand
        End Sub
        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            SelectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub
        Public Sub New(ByVal selectCommandText As String, ByVal selectConnectionString As String)
            SelectCommand = New OleDbCommand(selectCommandText, New OleDbConnection(selectConnectionString))
        End Sub

        Public Shadows Property SelectCommand() As OleDbCommand
            Get
                Return CType(MyBase.SelectCommand, OleDbCommand)
            End Get
            Set(ByVal value As OleDbCommand)
                MyBase.SelectCommand = value
            End Set
        End Property

        Protected Overrides Sub OnRowUpdating(ByVal value As RowUpdatingEventArgs)
            RaiseEvent RowUpdating(Me, value)
            MyBase.OnRowUpdating(value)
        End Sub
    End Class

    ''' <summary>Makes the INSERT, UPDATE and DELETE commands of an adapter from its SELECT.</summary>
    Public NotInheritable Class OleDbCommandBuilder
        Inherits DbCommandBuilder

        Public Sub New()
            QuotePrefix = "["
            QuoteSuffix = "]"
        End Sub
        Public Sub New(ByVal adapter As OleDbDataAdapter)
            Me.New()
            DataAdapter = adapter
        End Sub


        ''' <summary>
        ''' This is empty, so generated parameters keep DbType Object and no size, where
        ''' System.Data.OleDb sets type, size, precision and scale from the schema. Binding still
        ''' works because Prepared passes on only the values.
        ''' </summary>
        Protected Overrides Sub ApplyParameterInfo(ByVal parameter As DbParameter, ByVal row As DataRow, ByVal statementType As StatementType, ByVal whereClause As Boolean)
        End Sub
        Protected Overrides Function GetParameterName(ByVal parameterOrdinal As Integer) As String
            Return "p" & parameterOrdinal
        End Function
        Protected Overrides Function GetParameterName(ByVal parameterName As String) As String
            Return parameterName
        End Function
        Protected Overrides Function GetParameterPlaceholder(ByVal parameterOrdinal As Integer) As String
            Return "?"
        End Function
        Protected Overrides Sub SetRowUpdatingHandler(ByVal adapter As DbDataAdapter)
            Dim a As OleDbDataAdapter = CType(adapter, OleDbDataAdapter)
            If adapter Is DataAdapter Then
                RemoveHandler a.RowUpdating, AddressOf OnRowUpdating
            Else
                AddHandler a.RowUpdating, AddressOf OnRowUpdating
            End If
        End Sub
        Private Sub OnRowUpdating(ByVal sender As Object, ByVal e As RowUpdatingEventArgs)
            RowUpdatingHandler(e)
        End Sub
    End Class

End Namespace
