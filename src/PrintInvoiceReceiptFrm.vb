' Shows the transaction rows of a parent grid as checkable lines, keeps a running total of the
' checked amounts, and prints them as an invoice or receipt. The constructor copies the parent's
' columns and rows through InitializeForm, and the check handlers keep Label8's total in step.
' Button1_Click builds the company's from-address, stores the recipient text through SaveName,
' copies the checked rows into a table and opens the report preview with them. TextBox1 completes
' the recipient from the names SaveName has kept. The shared LastLocation and LastSize keep the
' window bounds between instances.
Imports ADODB
Imports System.Data.OleDb

Public Class PrintInvoiceReceiptFrm

    ''' <summary>
    ''' "I" gives invoice captions and "O" receipt captions; any other value leaves the designer's
    ''' captions.
    ''' </summary>
    Private ParentWindowType As String
    Private Headers As ArrayList
    Private transDB As AccessDB
    Private table As DataTable
    Private ParentListView As CustomGridView.ComboboxListView
    ''' <summary>
    ''' Written only when the form closes in the Normal state, so minimized or maximized bounds are
    ''' never stored.
    ''' </summary>
    Public Shared LastLocation As Point
    Public Shared LastSize As Size

    Public Sub New(ByRef listview As CustomGridView.ComboboxListView, ByVal transNo As String)
        MyBase.New()

        ParentListView = listview
        ParentWindowType = ParentListView.ParentWindowType
        Headers = ParentListView.Headers
        transDB = New AccessDB
        InitializeComponent()
        ' Captions are set after InitializeComponent, which creates the controls they belong to.
        If ParentWindowType = "I" Then
            Me.Text = "Invoice"
            GroupBox1.Text = "Invoice"
            Label2.Text = "Invoice #:"
        ElseIf ParentWindowType = "O" Then
            Me.Text = "Receipt"
            GroupBox1.Text = "Receipt"
            Label2.Text = "Receipt #:"
        End If
        InitializeForm()
        TextBox2.Text = transNo
        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub InitializeForm()
        'Setup datatypes for each column
        DateTimePicker1.CustomFormat = "dd MMMM yyyy"

        'Copy the listview from parent
        Dim loopCol, loopRow As Integer
        Dim newItem As ListViewItem
        For loopCol = 0 To ParentListView.Columns.Count - 1
            ListView1.Columns.Add(ParentListView.Columns(loopCol).Text, -1, ParentListView.Columns(loopCol).TextAlign)
        Next
        newItem = New ListViewItem
        ' Starts at 1, so Headers(0) adds no rows; each later header's Transactions become one
        ' item apiece.
        For loopCol = 1 To ParentListView.Headers.Count - 1
            For loopRow = 0 To ParentListView.Headers(loopCol).Transactions.count - 1
                ' Rows are copied so changes in this dialog leave the parent list's items alone. A
                ' new item, not Clone, as Mono's clone leaves its cells with the parent's row, where
                ' they would be drawn.
                With CType(ParentListView.Headers(loopCol).Transactions(loopRow), ListViewItem)
                    newItem = New ListViewItem(.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(c) c.Text).ToArray(), -1, .ForeColor, .BackColor, .Font)
                    newItem.Tag = .Tag
                End With
                newItem.Text = Trim(newItem.Text)
                ListView1.Items.Add(newItem)
                ' Checking an item that is already in the list raises ItemCheck, so the total in
                ' Label8 grows as each row is added.
                newItem.Checked = True
            Next
        Next
        ListView1.AdjustColumns()
        ListView1.ParentWindowType = "P"
    End Sub

    ''' <summary>
    ''' Recomputes the total as the sum of column 1 over the checked rows, with a blank amount
    ''' counted as 0, e.g. checked rows "10.00", "" and "5.50" give 15.50.
    ''' </summary>
    Private Sub ListView1_InvoiceItemDeleted() Handles ListView1.InvoiceItemDeleted
        Dim loopRow As Integer
        Dim TransAmtString As String
        Dim AccountTotal As Double
        For loopRow = 0 To ListView1.Items.Count - 1
            If ListView1.Items(loopRow).Checked Then
                TransAmtString = ListView1.GetCell(loopRow, 1)
                If TransAmtString = "" Then TransAmtString = "0"
                AccountTotal += CType(TransAmtString, Decimal)
            End If
        Next
        Me.Label8.Text = FormatNumber(AccountTotal, 2, TriState.True, TriState.False, TriState.True)
    End Sub

    ''' <summary>
    ''' A row drawn in WindowText heads a group, and up to three following rows in other colours
    ''' take its new check state. The group stops at the list's end or at the next WindowText row.
    ''' ItemCheck runs before the item's own state changes, so the summed total still has this row
    ''' at its old state and is then corrected with e.NewValue. For example, with rows of 10 and 5
    ''' both checked, unchecking the 5 sums 15 and subtracts 5, giving 10.
    ''' </summary>
    Private Sub ListView1_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles ListView1.ItemCheck
        Dim ForeColorString As String = ListView1.Items(e.Index).ForeColor.ToString
        If ForeColorString = SystemColors.WindowText.ToString Then
            For i As Integer = 1 To 3
                If ListView1.Items.Count <= (e.Index + i) Then Exit For
                Dim ItemColor As Color = ListView1.Items(e.Index + i).ForeColor
                If ItemColor.ToString = SystemColors.WindowText.ToString Then Exit For
                ' These follower rows change before the sum below runs, so the total counts them
                ' at their new state.
                ListView1.Items(e.Index + i).Checked = e.NewValue
            Next
        End If
        Dim loopRow As Integer
        Dim TransAmtString As String
        Dim AccountTotal As Double
        For loopRow = 0 To ListView1.Items.Count - 1
            If ListView1.Items(loopRow).Checked Then
                TransAmtString = ListView1.GetCell(loopRow, 1)
                If TransAmtString = "" Then TransAmtString = "0"
                AccountTotal += CType(TransAmtString, Decimal)
            End If
        Next
        TransAmtString = ListView1.GetCell(e.Index, 1)
        If TransAmtString = "" Then TransAmtString = "0"
        If e.NewValue = CheckState.Checked Then
            AccountTotal += CType(TransAmtString, Decimal)
        Else
            AccountTotal -= CType(TransAmtString, Decimal)
        End If

        Me.Label8.Text = FormatNumber(AccountTotal, 2, TriState.True, TriState.False, TriState.True)
    End Sub

    Public Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' Each line break ends in one vbLf, whether it is vbNewLine or, as Mono's TextBox makes it,
        ' vbLf alone, so the length difference counts the line breaks. For example, "a" &
        ' vbNewLine & "b" gives 4 - 3 = 1 break, which is two lines. More than 9 breaks means more
        ' than 10 lines.
        If TextBox1.Text.Length - TextBox1.Text.Replace(vbLf, "").Length > 9 Then
            System.Windows.Forms.MessageBox.Show("Please keep the 'To Address' in 10 lines.", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' The wait cursor stays up while the report is built and goes back to the default at the
        ' end.
        Me.Cursor = Cursors.WaitCursor

        Dim crvform As CRPrint
        Dim Report As invoice_3
        Dim FromAddress As String
        Dim loopRow As Integer
        Dim tempTable As DataTable
        Dim newRow As DataRow

        ' The address lines come from the company's first info row. City, province and postal code
        ' share one line, joined by ", ".
        With TAccountList.getSingletonObject().CompanyInfoDataset.Tables(0).Rows(0)
            FromAddress = .Item("Name") & vbNewLine
            If .Item("Street1") <> "" Then FromAddress = FromAddress & .Item("Street1") & vbNewLine
            If .Item("Street2") <> "" Then FromAddress = FromAddress & .Item("Street2") & vbNewLine
            If .Item("City") <> "" Then FromAddress = FromAddress & .Item("City") & ", "
            If .Item("Province") <> "" Then FromAddress = FromAddress & .Item("Province") & ", "
            If .Item("PostalCode") <> "" Then FromAddress = FromAddress & .Item("PostalCode")
            ' Drops a trailing separator, e.g. City "Town" with no province or postal code gives
            ' "Town, ", which becomes "Town".
            If FromAddress.EndsWith(", ") Then FromAddress = FromAddress.Remove(FromAddress.Length - 2, 2)
            If .Item("Country") <> "" Then FromAddress = FromAddress & vbNewLine & .Item("Country")
            If .Item("Phone") <> "" Then FromAddress = FromAddress & vbNewLine & "Phone: " & .Item("Phone")
        End With

        ' The recipient is remembered before printing, so it can be offered again later even if
        ' building the report then fails.
        SaveName()

        'Save the checked items into a temporary table to pass to crystal report
        'We only need: Account, Amount and Memo.
        tempTable = New DataTable
        tempTable.Columns.Add("Account")
        tempTable.Columns.Add("Amount", GetType(Double))
        tempTable.Columns.Add("Memo")
        For loopRow = 0 To ListView1.Items.Count - 1
            If ListView1.Items(loopRow).Checked Then
                newRow = tempTable.NewRow
                With ListView1.Items(loopRow)
                    Dim tempAcctFull As String = .Text.Trim()
                    ' Keeps the text from the first space onward, space included, e.g. "1000 Cash"
                    ' gives " Cash".
                    newRow("Account") = tempAcctFull.Substring(tempAcctFull.IndexOf(" "))
                    ' A blank amount leaves the cell null. Other amounts are parsed as Decimal and
                    ' stored as Double.
                    If .SubItems(1).Text.Trim() <> "" Then newRow("Amount") = CDbl(CType(.SubItems(1).Text.Trim(), Decimal))
                    newRow("Memo") = .SubItems(2).Text.Trim()
                End With
                tempTable.Rows.Add(newRow)
            End If
        Next

        crvform = MainFrm.getSingletonObject.CRPrintMDIChild
        MainFrm.getSingletonObject.NormalizeMDIchild(crvform)
        crvform.MdiParent = MainFrm.getSingletonObject
        Report = New invoice_3
        SharedFunctions.AddCRParameter(Report, "strCompany", TAccountList.getSingletonObject().CompanyInfoDataset.Tables(0).Rows(0)("Name"))
        SharedFunctions.AddCRParameter(Report, "strNumber", TextBox2.Text.Trim)
        SharedFunctions.AddCRParameter(Report, "invoiceDate", DateTimePicker1.Value.ToString)
        SharedFunctions.AddCRParameter(Report, "fromAddress", FromAddress)
        SharedFunctions.AddCRParameter(Report, "toAddress", TextBox1.Text)
        SharedFunctions.AddCRParameter(Report, "strComments", TextBox3.Text)
        ' The total is parsed back from the label's formatted text, so Label8 must hold the
        ' current total when printing.
        SharedFunctions.AddCRParameter(Report, "invoiceTotal", CDbl(CType(Label8.Text, Decimal)))
        ' Only the caption "Invoice", set for type "I", gives the invoice title; any other caption
        ' prints as a receipt.
        If GroupBox1.Text = "Invoice" Then
            SharedFunctions.AddCRParameter(Report, "reportTitle", "Invoice")
            crvform.ShowCRByDataSet(tempTable, "Invoice Print Preview", Report)
        Else
            SharedFunctions.AddCRParameter(Report, "reportTitle", "Receipt")
            crvform.ShowCRByDataSet(tempTable, "Receipt Print Preview", Report)
        End If

        MainFrm.getSingletonObject.AdjustMDIChildrenSize(crvform)
        crvform.BringToFront()
        crvform.crViewer.Zoom(2)
        ' Resetting DialogResult keeps this dialog open after the preview is shown.
        Me.DialogResult = DialogResult.None
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Keeps the trimmed recipient text in ReceiptInvoiceNameTable, found by Rows.Find on that
    ''' text. A new name is appended, and once there are more than 500 rows the first row is
    ''' deleted. A known name is written back in place. The company info is saved either way, and
    ''' blank text does nothing.
    ''' </summary>
    Private Sub SaveName()
        Dim tempRow As DataRow
        Dim tempTable As DataTable
        If TextBox1.Text.Trim <> "" Then
            tempTable = TAccountList.getSingletonObject.CompanyInfoDataset.Tables("ReceiptInvoiceNameTable")
            tempRow = tempTable.Rows.Find(TextBox1.Text.Trim)
            If IsNothing(tempRow) Then
                tempRow = tempTable.NewRow
                tempRow("Name") = TextBox1.Text.Trim
                tempTable.Rows.Add(tempRow)
                If tempTable.Rows.Count > 500 Then
                    tempTable.Rows(0).Delete()
                End If
            Else
                tempRow("Name") = TextBox1.Text.Trim
            End If
            TAccountList.getSingletonObject.SaveCompanyInfo()
        End If
    End Sub

    ''' <summary>
    ''' Completes the recipient as the user types. The listed punctuation, Enter, Backspace and the
    ''' Ctrl+X, Ctrl+C, Ctrl+Z and Ctrl+V control codes (24, 3, 26, 22) go through normal handling.
    ''' Any other key is applied here by hand: it replaces the selection, then a saved name starting
    ''' with the new text fills in the rest, and that remainder is left selected so the next key
    ''' replaces it. For example, typing "c" after "A" with "Acme" saved gives "Acme" with "me"
    ''' selected.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        If e.KeyChar = "(" Or e.KeyChar = "&" Or e.KeyChar = "'" Or e.KeyChar = "%" Or e.KeyChar = "!" Or e.KeyChar = """" Or e.KeyChar = "$" Or e.KeyChar = "#" Or e.KeyChar = Chr(Keys.Return) Then Exit Sub
        If Asc(e.KeyChar) = 24 Or Asc(e.KeyChar) = 3 Or Asc(e.KeyChar) = 26 Or Asc(e.KeyChar) = 22 Or e.KeyChar = Chr(Keys.Back) Then
            Exit Sub
        Else
            e.Handled = True
            Dim SelectStart As Integer = sender.SelectionStart
            ' The selected text's length, as Mono's SelectionLength miscounts line breaks.
            Dim SearchString As String = sender.Text.Remove(SelectStart, sender.SelectedText.Length)
            SearchString = SearchString.Insert(SelectStart, e.KeyChar)
            ' The key is already marked handled, so input past MaxLength is dropped and the text
            ' stays unchanged.
            If SearchString.Length > sender.MaxLength Then Exit Sub
            ' The selection is cleared first, as Mono's TextBox fails when its text is set while
            ' all of several lines is selected.
            sender.SelectionLength = 0
            sender.text = SearchString
            ' Whitespace-only text skips the lookup; the caret just moves past the typed key.
            If SearchString.Trim = "" Then
                sender.SelectionStart = SelectStart + 1
                Exit Sub
            End If
            Dim NameTable As DataTable = TAccountList.getSingletonObject.CompanyInfoDataset.Tables("ReceiptInvoiceNameTable")
            Dim strFound As String
            strFound = SharedFunctions.FindStartStringInTable(NameTable, SearchString)
            If strFound <> "" Then
                ' The typed text is kept as entered and only the rest of the saved name is added.
                sender.Text = SearchString & strFound.Substring(SearchString.Length)
                sender.SelectionStart = SearchString.Length
                sender.SelectionLength = strFound.Length
            Else
                sender.SelectionStart = SelectStart + 1
            End If
            TextBox1.ScrollToCaret()
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Stores the bounds so that a later instance can reuse them.
    ''' </summary>
    Private Sub PrintInvoiceReceiptFrm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Me.WindowState = FormWindowState.Normal Then
            LastLocation = Me.Location
            LastSize = Me.Size
        End If
    End Sub

End Class
