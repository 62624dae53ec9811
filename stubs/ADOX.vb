' Stands in for ADOX (ADO Extensions for DDL) as SetupForm uses it: the catalog creates the
' SQLite file, and appending a table creates the table that its columns, properties and key
' index describe.
Imports Mono.Data.Sqlite

Namespace ADOX

    Public Enum DataTypeEnum
        adInteger = 3
        adCurrency = 6
        adDate = 7
        adBoolean = 11
        adWChar = 130
    End Enum

    Public Enum ColumnAttributesEnum
        adColNullable = 2
    End Enum

    Public Class Catalog

        Public Property ActiveConnection As Object
        Public ReadOnly Property Tables As Tables

        Public Sub New()
            Tables = New Tables(Me)
        End Sub

        ''' <summary>
        ''' Opening the file creates it.
        ''' </summary>
        Public Function Create(ByVal connectString As String) As Object
            Dim connection As New ADODB.Connection
            connection.Open(connectString)
            connection.Close()
            Return Nothing
        End Function

    End Class

    Public Class Tables

        Private ReadOnly catalog As Catalog

        Friend Sub New(ByVal catalog As Catalog)
            Me.catalog = catalog
        End Sub

        ''' <summary>
        ''' Creates the table on the catalog's active connection.
        ''' </summary>
        Public Sub Append(ByVal item As Object)
            Dim table As Table = item
            Dim columns As New List(Of String)
            For Each column As Column In table.Columns.List
                columns.Add("[" & column.Name & "] " & Definition(table, column))
            Next
            Dim connection As ADODB.Connection = catalog.ActiveConnection
            Using command As New SqliteCommand("CREATE TABLE [" & table.Name & "] (" & String.Join(", ", columns) & ")", connection.Sqlite)
                command.ExecuteNonQuery()
            End Using
        End Sub

        Public Sub Refresh()
        End Sub

        ' Types are the declared names that the provider reads back as String, DateTime, Int32,
        ' Decimal and Boolean. The key counter must be spelled INTEGER to be SQLite's row id.
        Private Shared Function Definition(ByVal table As Table, ByVal column As Column) As String
            Dim key As Boolean = table.Indexes.List.Exists(Function(i) i.PrimaryKey AndAlso i.Columns(column.Name) IsNot Nothing)
            If key AndAlso column.Properties("AutoIncrement").Value Then Return "INTEGER PRIMARY KEY AUTOINCREMENT"

            Dim sql As String = ""
            Select Case column.Type
                Case DataTypeEnum.adWChar
                    sql = "NVARCHAR(" & column.DefinedSize & ")"
                Case DataTypeEnum.adDate
                    sql = "DATETIME"
                Case DataTypeEnum.adInteger
                    sql = "INT"
                Case DataTypeEnum.adCurrency
                    sql = "CURRENCY"
                Case DataTypeEnum.adBoolean
                    ' A Yes/No field never holds Null: an inserted NULL takes the default.
                    sql = "BIT NOT NULL ON CONFLICT REPLACE"
            End Select
            If key Then sql &= " PRIMARY KEY"
            ' The program writes NULL into its Currency columns (Debit, Credit).
            If column.Type <> DataTypeEnum.adBoolean AndAlso column.Type <> DataTypeEnum.adCurrency AndAlso
                (column.Attributes And ColumnAttributesEnum.adColNullable) = 0 Then
                sql &= " NOT NULL"
            End If
            If column.Properties("Default").Value IsNot Nothing Then
                sql &= " DEFAULT " & Convert.ToInt32(column.Properties("Default").Value)
            End If
            Return sql
        End Function

    End Class

    Public Class Table
        Public Property Name As String
        Public ReadOnly Property Columns As New Columns
        Public ReadOnly Property Indexes As New Indexes
    End Class

    Public Class Columns

        Friend ReadOnly List As New List(Of Column)

        Public Sub Append(ByVal name As String, ByVal type As DataTypeEnum, Optional ByVal definedSize As Integer = 0)
            List.Add(New Column With {.Name = name, .Type = type, .DefinedSize = definedSize})
        End Sub

        Default Public ReadOnly Property Item(ByVal name As String) As Column
            Get
                Return List.Find(Function(c) c.Name = name)
            End Get
        End Property

    End Class

    Public Class Column
        Friend Name As String
        Friend Type As DataTypeEnum
        Friend DefinedSize As Integer
        Public Property ParentCatalog As Catalog
        Public Property Attributes As ColumnAttributesEnum
        Public ReadOnly Property Properties As New Properties
    End Class

    Public Class Properties

        Private ReadOnly items As New Dictionary(Of String, [Property])

        Default Public ReadOnly Property Item(ByVal name As String) As [Property]
            Get
                If Not items.ContainsKey(name) Then items(name) = New [Property]
                Return items(name)
            End Get
        End Property

    End Class

    Public Class [Property]
        Public Property Value As Object
    End Class

    Public Class Indexes

        Friend ReadOnly List As New List(Of Index)

        Public Sub Append(ByVal item As Object)
            List.Add(item)
        End Sub

    End Class

    Public Class Index
        Public Property Name As String
        Public ReadOnly Property Columns As New Columns
        Public Property PrimaryKey As Boolean
        Public Property Unique As Boolean
    End Class

End Namespace
