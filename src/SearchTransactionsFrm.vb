' A search window over the Transactions table: it filters by a date range, an account, an amount
' and memo text, and lists the matching rows in ListView1. Button1_Click builds one SQL query from
' the filter controls and runs it through transDB. It tags each row with its entry window code and
' transaction number so that a double-click can open that entry in its journal form. The two date
' pickers keep the start date no later than the end date. Closing only hides the form and resets
' its filters, so the same instance is reused and it remembers its last location and size.
Imports System.Data.OleDb

Public Class SearchTransactionsFrm
    ''' <summary>
    ''' Used only by Button1_Click. It is created at the end of InitializeForm, after SetDateRange
    ''' has already run with its own local AccessDB.
    ''' </summary>
    Dim transDB As AccessDB
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
        InitializeForm()
    End Sub
    ''' <summary>
    ''' Saved by the Closing handler only while the window is Normal. VisibleChanged restores this
    ''' location when the form is hidden while minimized.
    ''' </summary>
    Public LastLocation As Point
    Public LastSize As Size

    Private Sub InitializeForm()
        ListView1.GridLines = False
        ListView1.ParentWindowType = "Search"
        DateTimePicker1.CustomFormat = "dd MMMM yyyy"
        DateTimePicker2.CustomFormat = "dd MMMM yyyy"
        SetDateRange()

        RefreshCombobox()
        ListView1.Columns.Add("Account", -1, HorizontalAlignment.Left)
        ListView1.Columns.Add("Date", -1, HorizontalAlignment.Left)
        ListView1.Columns.Add("Debit", -1, HorizontalAlignment.Right)
        ListView1.Columns.Add("Credit", -1, HorizontalAlignment.Right)
        ListView1.Columns.Add("Memo", -1, HorizontalAlignment.Left)
        transDB = New AccessDB
    End Sub
    Private Sub SetDateRange()
        Dim accessdb As New AccessDB
        Dim tbl As DataTable
        ' Sorting ascending puts the earliest transaction in row 0, which becomes the start date.
        tbl = accessdb.GetTransactionTable("Select TDate from Transactions order by TDate")
        If tbl.Rows.Count > 0 Then
            DateTimePicker1.Value = CDate(tbl.Rows(0).Item("TDate"))
        Else
            ' With no transactions the range covers one fiscal year: the day after the date one
            ' year before the year end, up to the year end.
            DateTimePicker1.Value = CDate(TAccountList.getSingletonObject.CompanyInfoDataset.Tables(0).Rows(0).Item("FisicalYearEnd")).AddYears(-1).AddDays(1)
        End If
        DateTimePicker2.Value = CDate(TAccountList.getSingletonObject.CompanyInfoDataset.Tables(0).Rows(0).Item("FisicalYearEnd"))
    End Sub

    Private Sub ComboBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox1.KeyPress
        If e.KeyChar = Chr(Keys.Enter) Then
            Button1_Click(sender, e)
            e.Handled = True
            Exit Sub
        End If
        ' These characters, the Ctrl+P, X, C, Z and V control codes, Escape and Backspace return
        ' before e.Handled is set, so the combo box handles them itself.
        If e.KeyChar = "("c Or e.KeyChar = "&"c Or e.KeyChar = "'"c Or e.KeyChar = _
        "%"c Or e.KeyChar = "!"c Or e.KeyChar = Chr(34) Or _
        e.KeyChar = "$"c Or e.KeyChar = "#"c Or e.KeyChar = Chr(16) Or _
        Asc(e.KeyChar) = 24 Or Asc(e.KeyChar) = 3 Or _
        Asc(e.KeyChar) = 26 Or Asc(e.KeyChar) = 22 Or _
        e.KeyChar = Chr(Keys.Escape) Or e.KeyChar = Chr(Keys.Back) Then Exit Sub
        ' Every other key is swallowed, and the new text is built below instead.
        e.Handled = True
        Dim strTypedString As String = ""

        Dim index As Integer
        Dim tempindex As Integer
        Dim remainingstring As String
        Dim cursorlocation As Integer = CInt(sender.SelectionStart)
        ' The typed character replaces the current selection at the caret. For example, text "10"
        ' with the caret at 2 and nothing selected becomes "100" when "0" is typed.
        strTypedString = CType(sender.Text.Remove(cursorlocation, sender.SelectionLength), String)
        strTypedString = strTypedString.Insert(cursorlocation, CType(e.KeyChar, String))
        ' Keys that would go past MaxLength are dropped, because e.Handled is already True.
        If strTypedString.Length > sender.MaxLength Then Exit Sub
        sender.text = strTypedString
        If strTypedString.Trim = "" Then
            sender.SelectionStart = cursorlocation + 1
            Exit Sub
        End If

        ' A non-negative index is taken as a matching item, which then replaces the text.
        index = FindString(sender, strTypedString)

        If index > -1 Then
            sender.SelectedIndex = index
            sender.Text = sender.Items(index)
            tempindex = sender.Text.ToLower.IndexOf(strTypedString.ToLower)
            If tempindex = -1 Then
                ' When the typed text is not inside the item, everything up to its first space is
                ' dropped. For example, "12 ab" becomes "ab", and the caret goes after that part
                ' of the item.
                remainingstring = Trim(strTypedString).Remove(0, Trim(strTypedString).IndexOf(" ") + 1)
                tempindex = sender.Text.ToLower.IndexOf(remainingstring.ToLower)
                sender.SelectionStart = tempindex + remainingstring.Length
            Else
                sender.SelectionStart = tempindex + strTypedString.Length
            End If

            ' Selecting from the caret onward highlights the auto-completed tail, so the next
            ' keystroke overwrites it.
            sender.SelectionLength = sender.Items(index).Length
        Else
            sender.SelectionStart = cursorlocation + 1
        End If
    End Sub
    Private Sub TextBoxes_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress, TextBox3.KeyPress
        If e.KeyChar = Chr(Keys.Enter) Then
            Button1_Click(sender, e)
            e.Handled = True
            Exit Sub
        End If
        ' Ctrl+X, C, Z and V pass through on both boxes. Only TextBox1, the amount, is filtered
        ' below, and TextBox3 accepts any text.
        If Asc(e.KeyChar) = 24 Or Asc(e.KeyChar) = 3 Or _
        Asc(e.KeyChar) = 26 Or Asc(e.KeyChar) = 22 Then Exit Sub
        If sender Is TextBox1 Then
            ' And binds tighter than Or. A key is rejected if it is not a digit, '.', '-' or
            ' Backspace. It is also rejected if it is a second '.' when the existing one isn't
            ' selected, or a '-' that isn't at position 0 or would follow an unselected leading
            ' '-'.
            If (Not IsNumeric(e.KeyChar)) And _
               (e.KeyChar <> ".") And (e.KeyChar <> "-") And e.KeyChar <> Chr(Keys.Back) Or _
               e.KeyChar = "." And _
               (sender.text.indexof(".") >= 0 And _
               sender.SelectedText.IndexOf(".") < 0) Or _
               (e.KeyChar = "-") And _
               ((sender.text.indexof("-") = 0 And sender.SelectedText.IndexOf("-") < 0) _
                Or Not sender.SelectionStart = 0) Then
                Beep()
                e.Handled = True
            End If
        End If
    End Sub
    Private Sub DateTimePickers_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DateTimePicker1.KeyPress, DateTimePicker2.KeyPress
        If e.KeyChar = Chr(Keys.Enter) Then
            ' Focus moves off the picker before the search runs.
            Me.Button1.Focus()
            Button1_Click(sender, e)
            e.Handled = True
        End If
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Cursor = Cursors.WaitCursor
        ListView1.Items.Clear()
        Dim rowItem As DataRow
        Dim tbl As DataTable
        Dim row As Integer
        Dim newListViewitem As ListViewItem

        Dim tmp As String
        Dim strAcct As String
        Dim strAmnt As String
        Dim strMemo As String
        Dim strSearchCmd As String
        ' Account filter: text whose first four characters are digits matches Left(Account,4), so
        ' "1200 Bank" gives '1200'. One to three digits match as a prefix, so "12" gives LIKE
        ' '12%'. Any other text compares Account to the literal 'No Match'.
        If ComboBox1.Text.Trim = "" Then
            strAcct = ""
        ElseIf ComboBox1.Text.Trim.Length >= 4 AndAlso IsNumeric(ComboBox1.Text.Trim.Substring(0, 4)) Then
            strAcct = " and Left(Account,4) = '" + ComboBox1.Text.Trim.Substring(0, 4) + "' "
        ElseIf ComboBox1.Text.Trim.Length < 4 And ComboBox1.Text.Trim.Length > 0 AndAlso IsNumeric(ComboBox1.Text.Trim) Then
            strAcct = " and Account LIKE '" + ComboBox1.Text.Trim + "%'"
        Else
            strAcct = " and Account = 'No Match'"
        End If
        ' The amount is compared against both Debit and Credit, so either side matches.
        ' Non-numeric text clears the box and adds no amount condition. An unset filter string
        ' adds nothing to the query. Str writes the number with a "." whatever the culture.
        If IsNumeric(TextBox1.Text.Trim) Then
            strAmnt = " and (Debit = " & Str(Convert.ToDouble(CDec(TextBox1.Text.Trim))) & " or credit = " & Str(Convert.ToDouble(CDec(TextBox1.Text.Trim))) & ") "
        Else
            TextBox1.Text = ""
        End If
        If Not TextBox3.Text.Trim = "" Then
            ' Doubling single quotes keeps memo text such as "can't" inside the SQL string
            ' literal.
            strMemo = " and TMemo like '%" + TextBox3.Text.Trim.Replace("'", "''") + "%' "
        End If
        tbl = New DataTable
        ' The escaped slashes stay slashes whatever the culture's date separator.
        strSearchCmd = "select Account, TDate, Debit, Credit, TransNo, EntryWindow, PagePosition, RecordNo, TMemo from Transactions " & _
            "where TDate >= #" + Format(DateTimePicker1.Value, "yyyy\/MM\/dd") + "# " + _
                  "and TDate <= #" + Format(DateTimePicker2.Value, "yyyy\/MM\/dd") + "#" + strAcct + strAmnt + strMemo + _
                  "order by TDate, TransNo, RecordNo, EntryWindow, PagePosition"

        tbl = transDB.GetTransactionTable(strSearchCmd)

        If tbl.Rows.Count > 0 Then
            For row = 0 To tbl.Rows.Count - 1
                rowItem = tbl.Rows(row)
                ' The four-space indent is part of the item text, not a column setting.
                newListViewitem = New ListViewItem(Space(4) + rowItem("Account").ToString)
                newListViewitem.UseItemStyleForSubItems = False
                newListViewitem.SubItems.Add(Format(rowItem("TDate"), "dd/MM/yyyy"))
                tmp = rowItem("Debit").ToString
                If IsNumeric(tmp) Then
                    ' Only numeric values are reformatted. Empty or NULL amounts go to the column
                    ' as their plain text.
                    tmp = FormatNumberString(tmp)
                End If
                newListViewitem.SubItems.Add(tmp)
                tmp = rowItem("Credit").ToString
                If IsNumeric(tmp) Then
                    tmp = FormatNumberString(tmp)
                End If
                newListViewitem.SubItems.Add(tmp)
                newListViewitem.SubItems.Add(rowItem("TMemo").ToString)
                ' The tag is the entry window code followed by the transaction number, such as "I"
                ' and 57 giving "I57". The double-click handler splits it back into its first
                ' character and the rest.
                newListViewitem.Tag = rowItem("EntryWindow") & rowItem("TransNo")
                ListView1.Items.Add(newListViewitem)
            Next
        Else
            MessageBox.Show("No transaction found.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        ' The cursor is restored only when the search finishes without an exception.
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        SetDateRange()
        ComboBox1.Text = ""
        ' Setting SelectedIndex to -1 also drops any selected account item, not just the typed
        ' text.
        ComboBox1.SelectedIndex = -1
        TextBox1.Text = ""
        TextBox3.Text = ""
        ListView1.Items.Clear()
        DateTimePicker1.Focus()
    End Sub
    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        Dim objtransactionform As JournalEntryFrm
        If ListView1.SelectedItems.Count > 0 AndAlso ListView1.SelectedItems(0).Text <> "" Then
            Dim rowindex As Integer = ListView1.SelectedIndices(0)

            ' The first tag character picks which singleton entry form opens. The substring after
            ' it is passed to OpenPage.
            If ListView1.SelectedItems(0).Tag.chars(0) = "I" Then 'incoming 
                objtransactionform = IncomingFrm.getSingletonObject()
            ElseIf ListView1.SelectedItems(0).Tag.chars(0) = "O" Then 'outgoing
                objtransactionform = OutgoingFrm.getSingletonObject
            ElseIf ListView1.SelectedItems(0).Tag.chars(0) = "A" Then 'assettransfer
                objtransactionform = AssetTransferFrm.getSingletonObject
            ElseIf ListView1.SelectedItems(0).Tag.chars(0) = "G" Then 'general journal
                ' The general journal form is handled apart because it is a GeneralJournalFrm
                ' rather than a JournalEntryFrm. Unlike the other forms, it is also given this
                ' form's MDI parent.
                Dim objGeneralJournalFrm As GeneralJournalFrm = GeneralJournalFrm.getSingletonObject
                objGeneralJournalFrm.OpenPage(ListView1.SelectedItems(0).Tag.substring(1))
                objGeneralJournalFrm.WindowState = FormWindowState.Normal
                objGeneralJournalFrm.Size = Me.Size
                objGeneralJournalFrm.StartPosition = FormStartPosition.Manual
                objGeneralJournalFrm.MdiParent = Me.MdiParent
                objGeneralJournalFrm.BringToFront()
                objGeneralJournalFrm.Show()
                MainFrm.getSingletonObject().AdjustMDIChildrenSize(objGeneralJournalFrm)
                Exit Sub
            End If

            objtransactionform.OpenPage(ListView1.SelectedItems(0).Tag.substring(1))
            objtransactionform.WindowState = FormWindowState.Normal
            ' The entry form takes this window's size, and then MainFrm adjusts it as an MDI
            ' child.
            objtransactionform.Size = Me.Size
            objtransactionform.StartPosition = FormStartPosition.Manual
            objtransactionform.BringToFront()
            objtransactionform.Show()
            MainFrm.getSingletonObject().AdjustMDIChildrenSize(objtransactionform)
        End If
    End Sub
    Private Sub SearchTransactionsFrm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Saving only in the Normal state keeps minimized or maximized bounds out of LastLocation
        ' and LastSize.
        If Me.WindowState = FormWindowState.Normal Then
            LastLocation = Me.Location
            LastSize = Me.Size
        End If
        ' The filters and results are cleared so that the next showing starts fresh.
        Button3_Click(sender, e)
        ' In both branches the close is cancelled and the form hidden, so the instance survives.
        ' When MainFrmCloseEvent is set, MainFrm.Close is called again to carry on the main form's
        ' shutdown.
        If MainFrm.getSingletonObject().MainFrmCloseEvent Then
            Me.Visible = False
            Me.DialogResult = DialogResult.None
            e.Cancel = True
            MainFrm.getSingletonObject.Close()
        Else
            Me.Visible = False
            Me.DialogResult = DialogResult.None
            e.Cancel = True
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
    Public Sub RefreshCombobox()
        ComboBox1.Items.Clear()
        Dim i As Integer
        ' Starting at 1 skips item 0 of GeneralJournalHeader. Each entry is trimmed before it is
        ' added.
        For i = 1 To TAccountList.getSingletonObject.GeneralJournalHeader.Items.Count - 1
            ComboBox1.Items.Add(TAccountList.getSingletonObject.GeneralJournalHeader.Items(i).trim)
        Next
    End Sub

    Private Sub SearchTransactionsFrm_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        If Me.Visible Then
            ' The date range is recomputed on every showing, so new transactions or a new fiscal
            ' year end are picked up.
            SetDateRange()
        ElseIf Me.WindowState = FormWindowState.Minimized Then
            ' A form hidden while minimized is restored to Normal at LastLocation, so it does not
            ' reappear minimized.
            Me.WindowState = FormWindowState.Normal
            Me.Location = LastLocation
        End If
    End Sub
    Private Sub DateTimePicker1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        ' Moving the start past the end drags the end along. The assignment fires
        ' DateTimePicker2_ValueChanged, whose condition is then false, so the two handlers do not
        ' loop.
        If DateTimePicker2.Value < DateTimePicker1.Value Then
            DateTimePicker2.Value = DateTimePicker1.Value
        End If
    End Sub
    Private Sub DateTimePicker2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker2.ValueChanged
        ' This mirrors the start picker's rule: moving the end before the start pulls the start
        ' back to match.
        If DateTimePicker2.Value < DateTimePicker1.Value Then
            DateTimePicker1.Value = DateTimePicker2.Value
        End If
    End Sub

End Class
