' Stands in for ADO (ADODB) as SetupForm uses it: a connection that opens the file named in a
' Jet connection string as an SQLite database.
Imports Mono.Data.Sqlite

Namespace ADODB

    Public Class Connection

        Friend Sqlite As SqliteConnection

        ''' <summary>
        ''' Takes "Provider=...;Data Source=file" with or without a trailing ';'.
        ''' </summary>
        Public Sub Open(ByVal connectionString As String)
            Dim file As String = connectionString.Substring(connectionString.IndexOf("Data Source=") + "Data Source=".Length)
            Sqlite = JetEngine.JetDatabase.Connection(file.TrimEnd(";"c))
            Sqlite.Open()
        End Sub

        Public Sub Close()
            Sqlite.Dispose()
        End Sub

    End Class

End Namespace
