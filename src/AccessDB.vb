Imports Mono.Data.Sqlite
Imports JetEngine

''' <summary>
''' Runs the program's Jet SQL on the company's Transaction.dat and AuditTrail.dat. For each file it
''' keeps the adapter and the table of the last Get...Table call, whose changed, added and deleted
''' rows the matching Update...DB call writes back.
''' </summary>
Public Class AccessDB

    Private transAdapter As SqliteDataAdapter
    Private transTable As DataTable
    Private auditAdapter As SqliteDataAdapter
    Private auditTable As DataTable

    Public Function GetTransactionTable(ByVal sql As String) As DataTable
        transTable = GetTable(SharedFunctions.DatabasePath & "Transaction.dat", sql, transAdapter)
        Return transTable
    End Function

    Public Function GetAuditTrailTable(ByVal sql As String) As DataTable
        auditTable = GetTable(SharedFunctions.DatabasePath & "AuditTrail.dat", sql, auditAdapter)
        Return auditTable
    End Function

    Public Sub UpdateTransactionDB()
        UpdateTable(transAdapter, transTable)
    End Sub

    Public Sub UpdateAuditTrailDB()
        UpdateTable(auditAdapter, auditTable)
    End Sub

    ''' <summary>
    ''' The schema is read first, so that a computed column isn't typed from its first row (a sum
    ''' of whole numbers there would drop the cents of later rows). The table then loses its
    ''' constraints, because callers add an empty row before they fill it.
    ''' </summary>
    Private Shared Function GetTable(ByVal file As String, ByVal sql As String, ByRef adapter As SqliteDataAdapter) As DataTable
        Dim table As New DataTable

        adapter = New SqliteDataAdapter(JetDatabase.ToSqlite(sql), JetDatabase.Connection(file))
        adapter.FillSchema(table, SchemaType.Source)
        table.Constraints.Clear()
        For Each column As DataColumn In table.Columns
            column.AllowDBNull = True
            column.AutoIncrement = False
            column.ReadOnly = False
            column.MaxLength = -1
        Next
        adapter.Fill(table)
        Release(adapter)
        Return table
    End Function

    ''' <summary>
    ''' Rows are matched on their key alone.
    ''' </summary>
    Private Shared Sub UpdateTable(ByVal adapter As SqliteDataAdapter, ByVal table As DataTable)
        If adapter Is Nothing Then Return
        Using builder As New SqliteCommandBuilder(adapter)
            builder.ConflictOption = ConflictOption.OverwriteChanges
            adapter.Update(table)
        End Using
        Release(adapter)
    End Sub

    ' A command that has run keeps the file open until it is disposed, and Backup and Restore
    ' use the file while the program runs.
    Private Shared Sub Release(ByVal adapter As SqliteDataAdapter)
        Dim command As SqliteCommand = adapter.SelectCommand
        adapter.SelectCommand = command.Clone()
        command.Dispose()
    End Sub

End Class
