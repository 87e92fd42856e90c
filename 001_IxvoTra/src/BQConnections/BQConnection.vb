' Holds a database type and a connection string in protected fields for derived classes; the type
' defaults to MSAccess and the string stays empty unless the second constructor supplies one.
Namespace BQConnections
    Public Class BQConnection
        Protected _DatabaseType As BQTimeEntry.DataBaseType = BQTimeEntry.DataBaseType.MSAccess
        Protected _ConnectionString As String = String.Empty

        Public Sub New(ByVal DatabaseType As BQTimeEntry.DataBaseType)
            _DatabaseType = DatabaseType
        End Sub

        Public Sub New(ByVal DatabaseType As BQTimeEntry.DataBaseType, ByVal ConnectionString As String)
            _DatabaseType = DatabaseType
            _ConnectionString = ConnectionString
        End Sub

    End Class


End Namespace
