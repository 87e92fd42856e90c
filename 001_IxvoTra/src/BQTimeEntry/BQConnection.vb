' Stores which DataBaseType to use and a connection string for derived classes; the type defaults
' to MSAccess and the string stays empty unless passed in.
Namespace BQTimeEntry
    Public Class BQConnection
        Protected _DatabaseType As DataBaseType = DataBaseType.MSAccess
        Protected _ConnectionString As String = String.Empty

        Public Sub New(ByVal DatabaseType As DataBaseType)
            _DatabaseType = DatabaseType
        End Sub

        Public Sub New(ByVal DatabaseType As DataBaseType, ByVal ConnectionString As String)
            _DatabaseType = DatabaseType
            _ConnectionString = ConnectionString
        End Sub

    End Class

End Namespace
