' Stands in for the Jet (Access) database engine: a data file is opened as SQLite, and the
' program's Jet SQL is turned into SQLite SQL, with Jet's Left, IsNull, Mid, Val and Len.
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace JetEngine

    Public Class JetDatabase

        Private Shared registered As Boolean

        ''' <summary>
        ''' Returns a closed connection on the file. SQLite doesn't see MONO_IOMAP, so '\' becomes '/'.
        ''' </summary>
        Public Shared Function Connection(ByVal file As String) As SqliteConnection
            If Not registered Then
                ' Registered functions reach only connections opened afterwards.
                SqliteFunction.RegisterFunction(GetType(JetLeft))
                SqliteFunction.RegisterFunction(GetType(JetIsNull))
                SqliteFunction.RegisterFunction(GetType(JetMid))
                SqliteFunction.RegisterFunction(GetType(JetVal))
                SqliteFunction.RegisterFunction(GetType(JetLen))
                registered = True
            End If
            Return New SqliteConnection("Data Source=" & file.Replace("\", "/") & ";Version=3")
        End Function

        ''' <summary>
        ''' Rewrites Jet SQL outside its '...' literals: #yyyy/MM/dd# (the separator may also be
        ''' . or -) becomes the text in which the provider stores dates, so that TDate &lt;= #d#
        ''' includes day d; left( and isnull(, keywords in SQLite, go to the functions below.
        ''' </summary>
        Public Shared Function ToSqlite(ByVal sql As String) As String
            Dim parts() As String = sql.Split("'"c)
            For i As Integer = 0 To parts.Length - 1 Step 2
                parts(i) = Regex.Replace(parts(i), "#(\d{4})[/.-](\d\d)[/.-](\d\d)#", "'$1-$2-$3 00:00:00'")
                parts(i) = Regex.Replace(parts(i), "\b(left|isnull)\s*\(", "jet_$1(", RegexOptions.IgnoreCase)
            Next
            Return String.Join("'", parts)
        End Function

        <SqliteFunction(Name:="jet_left", Arguments:=2, FuncType:=FunctionType.Scalar)>
        Private Class JetLeft
            Inherits SqliteFunction
            Public Overrides Function Invoke(ByVal args() As Object) As Object
                If IsDBNull(args(0)) Then Return DBNull.Value
                Return Left(CStr(args(0)), CInt(args(1)))
            End Function
        End Class

        <SqliteFunction(Name:="jet_isnull", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Private Class JetIsNull
            Inherits SqliteFunction
            Public Overrides Function Invoke(ByVal args() As Object) As Object
                Return IsDBNull(args(0))
            End Function
        End Class

        ' Mid(s, start[, length])
        <SqliteFunction(Name:="mid", Arguments:=-1, FuncType:=FunctionType.Scalar)>
        Private Class JetMid
            Inherits SqliteFunction
            Public Overrides Function Invoke(ByVal args() As Object) As Object
                If IsDBNull(args(0)) Then Return DBNull.Value
                If args.Length = 2 Then Return Mid(CStr(args(0)), CInt(args(1)))
                Return Mid(CStr(args(0)), CInt(args(1)), CInt(args(2)))
            End Function
        End Class

        <SqliteFunction(Name:="val", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Private Class JetVal
            Inherits SqliteFunction
            Public Overrides Function Invoke(ByVal args() As Object) As Object
                If IsDBNull(args(0)) Then Return DBNull.Value
                Return Val(CStr(args(0)))
            End Function
        End Class

        <SqliteFunction(Name:="len", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Private Class JetLen
            Inherits SqliteFunction
            Public Overrides Function Invoke(ByVal args() As Object) As Object
                If IsDBNull(args(0)) Then Return DBNull.Value
                Return Len(CStr(args(0)))
            End Function
        End Class

    End Class

End Namespace
