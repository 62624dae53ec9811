''' <summary>
''' Sorts task list rows by the dd/MM/yyyy date in one column. The "Create new..." row (Tag "N")
''' stays last.
''' </summary>
Public Class ListViewItemComparer
    Implements System.Collections.IComparer
    Private col As Integer

    Public Sub New(ByVal column As Integer)
        col = column
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim a As ListViewItem = x, b As ListViewItem = y
        If CStr(a.Tag) = "N" Then
            If CStr(b.Tag) = "N" Then Return 0
            Return 1
        ElseIf CStr(b.Tag) = "N" Then
            Return -1
        End If
        ' Format wrote the dates with the current culture's separator, so they are read with it.
        Return Date.Compare(Date.ParseExact(a.SubItems(col).Text, "dd/MM/yyyy", Nothing), _
                            Date.ParseExact(b.SubItems(col).Text, "dd/MM/yyyy", Nothing))
    End Function

End Class
