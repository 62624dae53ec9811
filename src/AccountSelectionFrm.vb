''' <summary>
''' Lets the user tick accounts in a single-column list and turns the ticks into an SQL filter
''' fragment plus a list of top-level chosen accounts. InitializeForm fills the list from the shared
''' TAccountList, with "ALL" first and each later row indented by leading spaces. The ItemCheck
''' handler uses that indentation to cascade ticks to child rows and clear the ticks of parent rows.
''' Button1_Click reads the final ticks and fills SelectedQueryString and SelectedParentAccounts for
''' the caller.
''' </summary>
Public Class AccountSelectionFrm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        InitializeForm()
    End Sub

    Public Sub InitializeForm()
        AccountList = TAccountList.getSingletonObject
        CheckBox1.Checked = True
        ListView1.Clear()
        ListView1.Columns.Add("", -1, HorizontalAlignment.Left)
        ListView1.Columns(0).Width = ListView1.Width - 28
        ListView1.Items.Add("ALL")
        ListView1.Items(ListView1.Items.Count - 1).Checked = True
        ListView1.Items(0).Font = New Font("Arial", 8.25, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
        ' Step 2 adds only every other header; within each header the item loop starts at 1, so
        ' items(0) is never listed.
        For Counter As Integer = 0 To AccountList.Headers.Count - 1 Step 2
            ListView1.Items.Add(Space(4) + AccountList.Headers(Counter).headernumber & " " & AccountList.Headers(Counter).headername)
            ListView1.Items(ListView1.Items.Count - 1).Checked = True
            ListView1.Items(ListView1.Items.Count - 1).Font = New Font("Arial", 8.25, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
            For SubCount As Integer = 1 To AccountList.Headers(Counter).items.count - 1
                ListView1.Items.Add(Space(4) + AccountList.Headers(Counter).items(SubCount))
                ListView1.Items(ListView1.Items.Count - 1).Checked = True
            Next
        Next
    End Sub
    Private AccountList As TAccountList
    Private Sub ListView1_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles ListView1.ItemCheck
        ' Setting Checked inside this handler raises ItemCheck again; the Static flag makes those
        ' nested calls exit at once, so only the user's own click cascades.
        Static Flag As Boolean = True
        If Flag = False Then Exit Sub
        Flag = False
        Dim Counter As Integer
        Dim SpaceCount As Integer
        ' CurrentValue is the state before the click, so Unchecked means the row is being ticked
        ' and Checked means it is being cleared.
        Select Case e.CurrentValue
            Case CheckState.Unchecked
                ' A row's depth is its count of leading spaces; every following row that is deeper
                ' counts as its child, until a row at the same or lower depth is reached.
                SpaceCount = ListView1.Items(e.Index).Text.Length - ListView1.Items(e.Index).Text.TrimStart().Length
                Counter = e.Index + 1
                Do While Not ListView1.Items.Count < Counter + 1 AndAlso _
                    ListView1.Items(Counter).Text.Length - ListView1.Items(Counter).Text.TrimStart().Length > SpaceCount
                    ListView1.Items(Counter).Checked = True
                    Counter = Counter + 1
                Loop
            ' Ticking "ALL" (0 spaces) ticks every row, and clearing it clears every row, because
            ' all other rows are deeper than 0.
            Case CheckState.Checked
                ListView1.Items(0).Checked = False
                SpaceCount = ListView1.Items(e.Index).Text.Length - ListView1.Items(e.Index).Text.TrimStart().Length
                Counter = e.Index + 1
                Do While Not ListView1.Items.Count < Counter + 1 AndAlso _
                    ListView1.Items(Counter).Text.Length - ListView1.Items(Counter).Text.TrimStart().Length > SpaceCount
                    ListView1.Items(Counter).Checked = False
                    Counter = Counter + 1
                Loop
                ' Walks upward to clear ancestors. For example, clearing a 12-space row clears the
                ' nearest 8-space row above it and lowers SpaceCount to 8, so other 8-space rows
                ' above are left alone. It then clears the 4-space header and stops.
                Counter = e.Index
                Do Until Counter < 0
                    If ListView1.Items(Counter).Text.Length - _
                            ListView1.Items(Counter).Text.TrimStart().Length = 8 Then
                        If SpaceCount > 8 Then
                            ListView1.Items(Counter).Checked = False
                            SpaceCount = 8
                        End If
                        Counter = Counter - 1
                    ElseIf ListView1.Items(Counter).Text.Length - _
                        ListView1.Items(Counter).Text.TrimStart().Length = 4 Then
                        ListView1.Items(Counter).Checked = False
                        Exit Do
                    ElseIf ListView1.Items(Counter).Text.Length - _
                        ListView1.Items(Counter).Text.TrimStart().Length < SpaceCount Then
                        ListView1.Items(Counter).Checked = False
                        Counter = Counter - 1
                    Else
                        Counter = Counter - 1
                    End If
                Loop
        End Select
        Flag = True
    End Sub

    Private tSelectedQueryString As String
    Property SelectedQueryString() As String
        Get
            Return tSelectedQueryString
        End Get
        Set(ByVal newValue As String)
            tSelectedQueryString = newValue
        End Set
    End Property
    ''' <summary>
    ''' Button1_Click clears this list in place rather than replacing it, so a caller holding the
    ''' reference sees the new contents.
    ''' </summary>
    Private tSelectedParentAccounts As New ArrayList
    Property SelectedParentAccounts() As ArrayList
        Get
            Return tSelectedParentAccounts
        End Get
        Set(ByVal newValue As ArrayList)
            tSelectedParentAccounts = newValue
        End Set
    End Property
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        SelectedParentAccounts.Clear()
        SelectedQueryString = ""
        ' With "ALL" ticked, no filter is produced and the parent list stays empty.
        If ListView1.Items(0).Checked Then SelectedQueryString = "" : Exit Sub
        Dim HighestLevel As Integer
        Dim TestLevel As Integer
        Dim TestString As String
        Dim SelectedCount As Integer
        For Counter As Integer = 1 To ListView1.Items.Count - 1
            If ListView1.Items(Counter).Checked Then
                SelectedCount += 1
                TestString = Trim(ListView1.Items(Counter).Text)
                ' Keeps only the text before the first space, which is the header number or the
                ' item's leading word.
                TestString = TestString.Substring(0, TestString.IndexOf(" "))
                If SelectedQueryString = "" Then
                    ' Quotes are doubled so that each value stays inside its SQL string literal.
                    ' The result takes the form " and (Left(Account,4) IN ('a', 'b'))".
                    SelectedQueryString = " and (Left(Account,4) IN ('" + TestString.Replace("'", "''") + "'"
                Else
                    SelectedQueryString += ", '" + TestString.Replace("'", "''") + "'"
                End If
                TestLevel = ListView1.Items(Counter).Text.Length - LTrim(ListView1.Items(Counter).Text).Length
                ' HighestLevel is reset at each unticked row. Within a run of ticked rows, only
                ' rows no deeper than the last recorded one are added. A ticked header followed by
                ' its ticked 8-space children therefore adds only the header.
                If HighestLevel = 0 Or TestLevel <= HighestLevel Then
                    HighestLevel = TestLevel
                    SelectedParentAccounts.Add(TestString)
                End If
            Else
                HighestLevel = 0
            End If
        Next
        ' With nothing ticked, a fixed Account = 'Nothing' condition is used instead of an empty
        ' IN list.
        If SelectedQueryString = "" Then SelectedQueryString = " and Account = 'Nothing'" : Exit Sub
        SelectedQueryString += "))"
    End Sub

    Private Sub AccountSelectionFrm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' The column count is checked because Resize can fire before InitializeForm has added the
        ' column.
        If ListView1.Columns.Count > 0 Then ListView1.Columns(0).Width = ListView1.Width - 28
    End Sub

    Private Sub AccountSelectionFrm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' KeyPreview lets the form see F1 before the focused control does.
        If e.KeyValue = Keys.F1 Then
            Help.ShowHelp(Me, SharedFunctions.SoftwarePath + "\DoMyAccountingHelp.chm", "Reporting.htm")
        End If
    End Sub
End Class
