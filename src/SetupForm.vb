' Runs the setup window for a company's books in two modes: the company's setup window, with a
' Company/Business Info page and a Chart of Accounts page, and a modal dialog that creates a new
' company on disk. The list box picks the page. InitializeListView lays that page out, and
' RefreshListView fills it from the shared TAccountList and from per-account debit and credit sums
' of the Transactions table. SaveCompanyInfo validates the info page, creates or renames the
' company folder, rewrites tax accounts 2201–2203 under header 2200 and saves. ModifiedFlag is set
' by the key and click handlers and drives the save prompt in CompanyInfoLeaveConfirm, which runs
' on a page change and on closing, where the setup window hides instead of closing.
Imports BelnoNor.CustomGridView
Imports System.Xml


Public Class SetupForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The constructor adds every SetupForm here in either mode, and the Closed or Disposed
    ''' handlers remove it. GetOpenedForm returns this same list object. Closing cancels the close
    ''' for the setup window and only hides it, so that window's entry stays until the form is
    ''' disposed.
    ''' </summary>
    Private Shared OpenedForms As New ArrayList
    ''' <summary>
    ''' Program folder passed to the constructor. Company folders are built as
    ''' SoftwarePath\Data\&lt;formatted name&gt;.
    ''' </summary>
    Private SoftwarePath As String
    ''' <summary>
    ''' SaveCompanyInfo first sets this to the company folder, then, once the save succeeds, to the
    ''' .eac profile file inside it. OpenCompany receives that profile path, and so does a caller
    ''' that reads NewCompanyPath after a new-company save.
    ''' </summary>
    Private tNewCompanyPath As String
    ''' <summary>
    ''' Created only in InitializeSetupForm, so it exists for the setup window and stays Nothing in
    ''' new-company mode. RefreshListView queries through it.
    ''' </summary>
    Private db As AccessDB
    Private dtable As DataTable
    ''' <summary>
    ''' Holds Account, summed Debit and summed Credit per account from Transactions, and is reloaded
    ''' by every RefreshListView. The balance lookups in RefreshListView, SortHeaderListviewItems
    ''' and Button4_Click all read this cached table, so they reflect transactions only as of the
    ''' last refresh.
    ''' </summary>
    Private groupedAccTable As DataTable
    ''' <summary>
    ''' Shared chart of accounts and company-info dataset. The constructor creates it only for the
    ''' setup window. SaveCompanyInfo replaces it after a rename or a new company, once DatabasePath
    ''' points at the new folder.
    ''' </summary>
    Private taList As TAccountList
    ''' <summary>
    ''' Becomes True once any info field is edited. CompanyInfoLeaveConfirm prompts only while it is
    ''' set, and a completed SaveCompanyInfo clears it.
    ''' </summary>
    Private tModifiedFlag As Boolean
    ''' <summary>
    ''' InitializeListView passes this to ListView1.ParentWindowType; the constructor sets it to
    ''' "S".
    ''' </summary>
    Private tObjectType As String
    ''' <summary>
    ''' Shared by all instances, so a save elsewhere can set it. SetupForm_Activated reloads only
    ''' while it is True, and RefreshListView clears it.
    ''' </summary>
    Private Shared tNeedRefresh As Boolean

    Public Shared Property NeedRefresh() As Boolean
        Get
            Return tNeedRefresh
        End Get
        Set(ByVal Value As Boolean)
            tNeedRefresh = Value
        End Set
    End Property

    Public Property ModifiedFlag() As Boolean
        Get
            Return tModifiedFlag
        End Get
        Set(ByVal Value As Boolean)
            tModifiedFlag = Value
        End Set
    End Property
    Public Property ObjectType() As String
        Get
            Return tObjectType
        End Get
        Set(ByVal Value As String)
            tObjectType = Value
        End Set
    End Property
    Public Property AccountList() As TAccountList
        Get
            Return taList
        End Get
        Set(ByVal Value As TAccountList)
            taList = Value
        End Set
    End Property
    Public Property NewCompanyPath() As String
        Get
            Return tNewCompanyPath
        End Get
        Set(ByVal Value As String)
            tNewCompanyPath = Value
        End Set
    End Property

    ''' <summary>
    ''' SetupForm_Closing captures these only while the window is Normal, so closing while minimized
    ''' or maximized keeps the earlier bounds. SetupForm_VisibleChanged restores LastLocation.
    ''' </summary>
    Public LastLocation As Point
    Public LastSize As Size
    ''' <summary>
    ''' "NewCompany" selects the new-company dialog mode; any other value means the company's setup
    ''' window. Code throughout checks this value; SetupForm_Activated checks IsMdiChild instead.
    ''' </summary>
    Private FormType As String
    Public Sub New(ByVal programPath As String, ByVal opentype As String)

        SoftwarePath = programPath
        OpenedForms.Add(Me)
        FormType = opentype
        ' New-company mode skips AccountList and InitializeSetupForm, so db and AccountList stay
        ' Nothing and the list box has no items. The page list and the chart panel are hidden, and
        ' the window gets a fixed border with no minimize or maximize button.
        If opentype = "NewCompany" Then
            InitializeComponent()
            ListBox1.Visible = False
            MaximizeBox = False
            MinimizeBox = False
            Panel3.Visible = False
            Button2.Text = "Cancel"
            FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D
            Me.Text = "Setup - Company/Business Info"

        Else
            ' In setup mode the account list is created before InitializeComponent and the setup
            ' helpers, so the chart and company-info data are there before any page is selected.
            AccountList = New TAccountList
            InitializeComponent()
            InitializeSetupForm()
            InitializeListView()
            MinimumSize = New Size(580, 440)
        End If
        ObjectType = "S"
        ' A single-space custom format shows the picker blank. SaveCompanyInfo treats this exact "
        ' " format as "no fiscal year end entered". DateTimePicker1_ValueChanged or
        ' RefreshListView later switch it to a visible format.
        DateTimePicker1.CustomFormat = " "

        ActiveControl = TextBox1
        ListBox1.Enabled = False
    End Sub

    Public Shared Function GetOpenedForm() As ArrayList
        Return OpenedForms
    End Function

    Private Sub InitializeSetupForm()
        SuspendLayout()
        ListView1.ParentWindowType = "S"
        ' Handlers depend on this item order: index 0 is Company/Business Information and index 1
        ' is Chart of Accounts. The tabs only indent the captions.
        ListBox1.Items.Add(StrDup(6, vbTab) & "Company/Business Information")
        ListBox1.Items.Add(StrDup(5, vbTab) & "Chart of Accounts")
        Button4.Enabled = False
        Button5.Enabled = False

        Button3.Visible = False
        Button4.Visible = False
        Button5.Visible = False

        ResumeLayout()
        ' The access object through which RefreshListView sums the Transactions table for
        ' balances.
        db = New AccessDB()
        AllowDrop = True

    End Sub
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        If IsNothing(ListBox1.SelectedItem) Then Exit Sub

        If FormType <> "NewCompany" Then
            ' Moving to the chart page (index 1) first offers to save unsaved info edits.
            ' DialogResult doubles as a re-entry marker. On Cancel it is set to Abort before
            ' SelectedIndex goes back to 0. The nested SelectedIndexChanged this raises then skips
            ' the prompt and the rebuild, sets Button1 to "Save" and resets DialogResult to None.
            If ListBox1.SelectedIndex = 1 AndAlso DialogResult <> Windows.Forms.DialogResult.Abort Then
                If CompanyInfoLeaveConfirm() = Windows.Forms.DialogResult.Cancel Then
                    DialogResult = Windows.Forms.DialogResult.Abort
                    ListBox1.SelectedIndex = 0
                    Exit Sub
                End If
            End If

            ' Every other selection change rebuilds the page, except while the Abort marker is
            ' set.
            If DialogResult <> Windows.Forms.DialogResult.Abort Then InitializeListView()
        End If

        ' Button1 saves on the info page and prints on the chart page. Button1_Click tells the two
        ' apart by this exact caption, so both strings must stay in step. "&&" displays a single
        ' ampersand.
        If ListBox1.SelectedIndex = 0 Then
            Button1.Text = "Save"
        Else
            Button1.Text = "Print && Export"
        End If
        ' Reset on every pass, so neither the Abort marker nor an OK left by
        ' CompanyInfoLeaveConfirm carries into later events.
        DialogResult = Windows.Forms.DialogResult.None

    End Sub

    ''' <summary>
    ''' Returns OK when the caller may go on and Cancel when it must stay. With no unsaved edits it
    ''' returns OK at once. Otherwise Yes saves and returns OK only if SaveCompanyInfo succeeds, No
    ''' discards the edits by clearing ModifiedFlag, and Cancel returns Cancel. Page changes and
    ''' SetupForm_Closing both call it.
    ''' </summary>
    Private Function CompanyInfoLeaveConfirm() As System.Windows.Forms.DialogResult
        If ModifiedFlag Then
            Dim ReturnValue As System.Windows.Forms.DialogResult = MessageBox.Show("Do you want to save your changes?", Me.Text, _
                MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            If ReturnValue = Windows.Forms.DialogResult.Yes Then
                Me.Refresh()
                If SaveCompanyInfo() = False Then
                    Return Windows.Forms.DialogResult.Cancel
                Else
                    ' A successful save also leaves the form's DialogResult at OK;
                    ' ListBox1_SelectedIndexChanged resets it to None afterwards.
                    DialogResult = Windows.Forms.DialogResult.OK
                    Return Windows.Forms.DialogResult.OK
                End If
            ElseIf ReturnValue = Windows.Forms.DialogResult.Cancel Then
                Return Windows.Forms.DialogResult.Cancel
            Else
                ModifiedFlag = False
                Return Windows.Forms.DialogResult.OK
            End If
        Else
            Return Windows.Forms.DialogResult.OK
        End If

    End Function
    ''' <summary>
    ''' Index 0 shows the info panel and reloads its fields. Index 1 rebuilds the chart columns,
    ''' fills the rows, and only then sizes the columns to their content. Any other index, such as
    ''' -1 after the window hides, changes nothing beyond ParentWindowType.
    ''' </summary>
    Public Sub InitializeListView()
        ListView1.ParentWindowType = ObjectType
        If ListBox1.SelectedIndex = 0 Then

            Panel2.Visible = True
            GroupBox3.Text = "Company/Business Info"
            Button2.Text = "Cancel"

            'Focus on Company Name TextBox
            TextBox1.Focus()

            Me.Text = "Setup - " & GroupBox3.Text
            RefreshListView()
        ElseIf ListBox1.SelectedIndex = 1 Then

            ListView1.BeginUpdate()
            GroupBox3.Text = "Chart of Accounts"
            ListView1.HeaderFlag = True
            ListView1.Clear()
            ListView1.AccountList = AccountList

            ' A width of -1 sizes each column to its longest item. AdjustColumns runs only after
            ' RefreshListView has filled the rows.
            ListView1.Columns.Add("Account Name", -1, HorizontalAlignment.Left)
            ListView1.Columns.Add("Balance", -1, HorizontalAlignment.Right)
            ListView1.Columns.Add("Description", -1, HorizontalAlignment.Left)

            Button3.Visible = False
            Button2.Text = "Close"

            Me.Text = "Setup - " & GroupBox3.Text
            RefreshListView()
            ListView1.AdjustColumns()

            ListView1.EndUpdate()

            Panel3.Visible = True
            Panel2.Visible = False
            ListView1.Focus()

        End If
    End Sub
    ''' <summary>
    ''' Each call re-reads the per-account sums from Transactions, refills whichever page is
    ''' selected, and finally clears NeedRefresh. The info page copies every field from row 0 of the
    ''' company-info table. The chart page clears and rebuilds all of its rows.
    ''' </summary>
    Public Sub RefreshListView()

        Cursor = Cursors.WaitCursor

        Dim tSql As String
        ' Returns one row per distinct Account value with its Debit and Credit totals.
        ' GetTotalBalance later receives this table together with a trimmed row text such as "1101
        ' Cash".
        tSql = "select Account, sum(Debit) as Debit, sum(Credit) as Credit from Transactions group by Account"
        groupedAccTable = db.GetTransactionTable(tSql)

        If ListBox1.SelectedIndex = 0 Then

            ' Only row 0 is read; the field assignments below depend on that row existing.
            Dim CurrentRow As DataRow = AccountList.CompanyInfoDataset.Tables(0).Rows(0)

            TextBox1.Text = CType(CurrentRow("Name"), String)
            TextBox2.Text = CType(CurrentRow("BusinessNo"), String)
            TextBox7.Text = CType(CurrentRow("Street1"), String)
            TextBox8.Text = CType(CurrentRow("Street2"), String)
            TextBox9.Text = CType(CurrentRow("City"), String)
            TextBox10.Text = CType(CurrentRow("Province"), String)
            TextBox11.Text = CType(CurrentRow("PostalCode"), String)
            TextBox12.Text = CType(CurrentRow("Country"), String)
            TextBox13.Text = CType(CurrentRow("Phone"), String)
            TextBox14.Text = CType(CurrentRow("Fax"), String)
            TextBox15.Text = CType(CurrentRow("Email"), String)
            TextBox16.Text = CType(CurrentRow("WebSite"), String)
            ' The visible format replaces the blank " " one before the value is set, so the loaded
            ' date shows and SaveCompanyInfo's "not entered" check passes.
            DateTimePicker1.CustomFormat = "dd MMMM yyyy"
            ' The stored date is formatted as yyyy/MM/dd text, which is converted back to a Date
            ' on assignment.
            DateTimePicker1.Value = Format(CType(CurrentRow("FisicalYearEnd"), Date), "yyyy/MM/dd")

            TextBox3.Text = CType(CurrentRow("Tax1"), String)
            TextBox19.Text = CType(CurrentRow("Percentage1"), String)
            TextBox4.Text = CType(CurrentRow("Description1"), String)
            TextBox6.Text = CType(CurrentRow("Tax2"), String)
            TextBox20.Text = CType(CurrentRow("Percentage2"), String)
            TextBox5.Text = CType(CurrentRow("Description2"), String)
            TextBox18.Text = CType(CurrentRow("Tax3"), String)
            TextBox21.Text = CType(CurrentRow("Percentage3"), String)
            TextBox17.Text = CType(CurrentRow("Description3"), String)

            ' Any stored value other than "Y", including an empty one, leaves the box unchecked.
            If CurrentRow("BuySellGoods") = "Y" Then
                CheckBox1.Checked = True
            Else
                CheckBox1.Checked = False
            End If

        ElseIf ListBox1.SelectedIndex = 1 Then
            ListView1.BeginUpdate()
            ListView1.Items.Clear()

            With ListView1
                Dim i, j, k As Integer
                Dim lvi As ListViewItem
                Dim Amount As String
                Dim tStr As String

                ' Chart rows are added in this order: the first default header; then, for each
                ' category, a light-blue bold row tagged "C"; then, for each matching header, its
                ' header row, its accounts indented four spaces, and a grey "Create new..." row
                ' tagged "N". The double-click, delete and print handlers tell rows apart by these
                ' tags and by the bold font.
                .AddHeader(AccountList.DefaultHeaders(0))

                For i = 0 To AccountList.Categorys.Count - 1
                    ListView1.Items.Add(AccountList.Categorys(i))
                    ListView1.Items.Item(ListView1.Items.Count - 1).BackColor = Color.LightBlue
                    ListView1.Items.Item(ListView1.Items.Count - 1).ForeColor = SharedFunctions.HeaderForeColor
                    ListView1.Items.Item(ListView1.Items.Count - 1).Font = SharedFunctions.BoldFont
                    ListView1.Items.Item(ListView1.Items.Count - 1).Tag = "C"
                    ' Only every other entry of Headers (indices 0, 2, 4, …) is compared with the
                    ' category.
                    For k = 0 To AccountList.Headers.Count - 1 Step 2
                        If AccountList.Headers(k).Category = AccountList.Categorys(i) Then
                            ListView1.AddRow()

                            ListView1.AddHeader(AccountList.Headers(k), ListView1.Items.Count - 1)
                            ' Item 0 of each header's items is skipped; account rows start from
                            ' item 1.
                            For j = 1 To AccountList.Headers.Item(k).items.Count - 1
                                lvi = New ListViewItem
                                lvi.Text = Space(4) & AccountList.Headers.Item(k).items(j)

                                Amount = SharedFunctions.GetTotalBalance(Trim(lvi.Text), groupedAccTable)

                                ' Balances in categories whose first four characters are 2000,
                                ' 3000 or 5000 are negated before formatting. These are
                                ' LIABILITIES, EQUITY and REVENUE in the chart
                                ' CreateChartOfAccountXML builds. For example, a total of -1500 in
                                ' a 2000 category is formatted from 1500.
                                If AccountList.Categorys(i).substring(0, 4) = "2000" Or _
                                   AccountList.Categorys(i).substring(0, 4) = "3000" Or _
                                   AccountList.Categorys(i).substring(0, 4) = "5000" Then
                                    Amount = SharedFunctions.FormatNumberString(-CDbl(Amount))
                                Else
                                    Amount = SharedFunctions.FormatNumberString(Amount)
                                End If
                                ' Val reads only the leading number, so a formatted "0.00" counts
                                ' as zero and its cell is left empty.
                                If Val(Amount) = 0 Then Amount = ""
                                lvi.SubItems.Add(Amount)

                                tStr = Trim(lvi.Text)
                                ' The account number is the text before the first space ("1101
                                ' Cash" gives "1101"). The XML node is named "A" plus that number,
                                ' matching the elements CreateChartOfAccountXML writes. The node's
                                ' Description attribute fills the third column.
                                lvi.SubItems.Add(AccountList.GetAccountNode("A" & tStr.Substring(0, tStr.IndexOf(" "))).Attributes("Description").InnerText)

                                ' Account rows carry their header's number as Tag, which keeps
                                ' them apart from the "C" and "N" marker rows.
                                lvi.Tag = AccountList.Headers(k).headernumber
                                ListView1.Items.Add(lvi)
                            Next
                            ' Every header block ends with this row. Double-clicking it opens the
                            ' add-account dialog for the header above it.
                            ListView1.Items.Add(Space(4) & "Create new...")
                            ListView1.Items.Item(ListView1.Items.Count - 1).ForeColor = Color.Gray
                            ListView1.Items.Item(ListView1.Items.Count - 1).Tag = "N"
                        End If
                    Next
                Next
            End With
            ListView1.EndUpdate()
        End If
        Me.Text = "Setup - " & GroupBox3.Text
        Cursor = Cursors.Default

        ' Cleared here so SetupForm_Activated does not reload again until another save sets the
        ' flag.
        NeedRefresh = False
    End Sub

    ''' <summary>
    ''' Places a new account row under a header on the chart page and does nothing on the info page.
    ''' index is relative to the header row: the loop finds the bold row whose trimmed text equals
    ''' headerstring, and index is added to that position. A header at row 5 with index 2 puts the
    ''' new row at 7. The row's Tag is the header number, taken from headerstring up to its first
    ''' space, and its balance cell starts empty.
    ''' </summary>
    Public Sub InsertChartOfAccountItem(ByVal headerstring As String, ByVal index As Integer, ByVal name As String, ByVal description As String)
        If ListBox1.SelectedIndex = 1 Then
            Dim i As Integer
            For i = 0 To ListView1.Items.Count - 1
                If ListView1.Items.Item(i).Font.Bold And Trim(ListView1.Items(i).Text) = headerstring Then Exit For
            Next
            index = index + i
            ListView1.InsertRow(index, False)

            ListView1.Items.Item(index).Text = Space(4) & name
            ListView1.Items.Item(index).Tag = headerstring.Substring(0, headerstring.IndexOf(" "))

            ListView1.Items.Item(index).SubItems(1).Text = ""
            ListView1.Items.Item(index).SubItems(2).Text = description
            ListView1.Items.Item(index).Selected = True
        End If
    End Sub

    ''' <summary>
    ''' Re-orders the rows under header h to follow the order of h.Items, without adding or removing
    ''' rows. It finds the header row, then copies each following row into itms at the index
    ''' FindStringExact returns for that row's text in h. It then writes text, balance and
    ''' description back to rows i+1 onward in index order. It expects exactly h.Items.Count - 1
    ''' account rows right after the header row.
    ''' </summary>
    Public Sub SortHeaderListviewItems(ByRef h As TAccountHeader, ByVal name As String)
        Dim i As Integer
        For i = 0 To ListView1.Items.Count - 1
            If ListView1.Items.Item(i).Font.Bold And Trim(ListView1.Items(i).Text) = h.HeaderNumber & " " & h.HeaderName Then Exit For
        Next

        Dim j As Integer, n As Integer
        ' One slot longer than h.Items.Count. Slot 0 stays empty, matching RefreshListView, which
        ' lists a header's items from index 1.
        Dim itms(h.Items.Count) As ListViewItem
        For j = 1 To h.Items.Count - 1
            n = SharedFunctions.FindStringExact(h, ListView1.Items.Item(i + j).Text)
            ' The clones keep each description while the original rows are overwritten in the next
            ' loop.
            itms(n) = CType(ListView1.Items.Item(i + j).Clone, ListViewItem)
            itms(n).Text = Space(4) & h.Items.Item(n)
        Next

        Dim Amount As Double
        For j = 1 To h.Items.Count - 1
            ListView1.Items.Item(i + j).Text = itms(j).Text
            If itms(j).Text.Trim = name Then ListView1.Items.Item(i + j).Selected = True
            ' The balance is recomputed from groupedAccTable with the same negation as
            ' RefreshListView, keyed here on the header number starting with 2, 3 or 5 instead of
            ' on the category.
            Amount = SharedFunctions.GetTotalBalance(Trim(itms(j).Text), groupedAccTable)
            If Amount = 0 Then
                ListView1.Items.Item(i + j).SubItems(1).Text = ""
            Else
                If h.HeaderNumber.StartsWith("2") Or h.HeaderNumber.StartsWith("3") Or h.HeaderNumber.StartsWith("5") Then
                    ListView1.Items.Item(i + j).SubItems(1).Text = SharedFunctions.FormatNumberString(-Amount)
                Else
                    ListView1.Items.Item(i + j).SubItems(1).Text = SharedFunctions.FormatNumberString(Amount)
                End If
            End If
            ListView1.Items.Item(i + j).SubItems(2).Text = itms(j).SubItems(2).Text
        Next

        ' The row whose new text equals name was selected above; it is scrolled into view.
        If ListView1.SelectedItems.Count > 0 Then ListView1.SelectedItems(0).EnsureVisible()
    End Sub

    ''' <summary>
    ''' An "N" row opens the account dialog to add an account under the row's header. Bold rows
    ''' (category and header) and blank rows are ignored. Any other row opens the dialog on that
    ''' account for editing. Button5 reuses this handler.
    ''' </summary>
    Public Sub ListView1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        If ListView1.SelectedItems.Count > 0 Then
            Dim lvi As ListViewItem = ListView1.SelectedItems(0)
            If lvi.Tag = "N" Then ' Add new account
                Dim sa As AccountSetupFrm = New AccountSetupFrm(ListView1.Headers(ListView1.GetActiveHeaderIndex(lvi.Index)), AccountList)
                sa.ShowDialog()
            ElseIf lvi.Text = "" Or lvi.Font.Bold Then
                Exit Sub
            Else

                ' Accounts 2201–2203 are the tax accounts that SaveCompanyInfo regenerates from
                ' the info page, so they are refused here.
                If lvi.Text.Trim.StartsWith("2201") Or _
                   lvi.Text.Trim.StartsWith("2202") Or _
                   lvi.Text.Trim.StartsWith("2203") Then
                    MessageBox.Show("You can only change Tax account in the Company/Business Info Setup.", "", _
                                               MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If

                ' Edit current account
                Dim i As Integer = lvi.Index
                Dim sa As AccountSetupFrm = New AccountSetupFrm(ListView1.Headers(ListView1.GetActiveHeaderIndex(i)), AccountList)
                Dim trimmedText As String = Trim(lvi.Text)
                ' The text before the first space is the account number, and "A" plus it names the
                ' XML node: "1101 Cash" gives "A1101".
                sa.ModifyAccount("A" & trimmedText.Substring(0, trimmedText.IndexOf(" ")))
                Dim result As DialogResult = sa.ShowDialog()
                If result = Windows.Forms.DialogResult.OK Then
                    Dim offset As Integer
                    ' Keeps the row's leading spaces. "    1101 Cash" (13 characters) trims to 9,
                    ' giving an offset of 4, so the rebuilt text keeps the same indent.
                    offset = lvi.Text.Length - trimmedText.Length
                    ' The new row text joins the dialog's Label7 and TextBox3 text, a space and
                    ' the trimmed TextBox1 text.
                    lvi.Text = Space(offset) & sa.Label7.Text & sa.TextBox3.Text & " " & Trim(sa.TextBox1.Text)
                    lvi.SubItems(2).Text = Trim(sa.TextBox4.Text)

                    '<----------- ParentAccount changed 
                    If sa.ParentAccountChanged Then
                        ' When the dialog reports a parent change, the header's rows are re-sorted
                        ' into the new order, and the edited account is selected by its rebuilt
                        ' text.
                        Me.SortHeaderListviewItems(ListView1.Headers(ListView1.GetActiveHeaderIndex(i)), sa.Label7.Text & sa.TextBox3.Text & " " & Trim(sa.TextBox1.Text))
                    End If

                End If
            End If
        End If
    End Sub

    'edit account button
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' Editing goes through the double-click handler, so an "N" row adds an account here too
        ' and bold rows do nothing.
        ListView1_DoubleClick(sender, e)
    End Sub
    'delete account button
    Public Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Three checks run in order. Tax accounts are refused, then an account whose balance in
        ' groupedAccTable is nonzero. Finally TAccount.DeleteAccount decides and reports through
        ' ErrorFlag. The row is removed only when ErrorFlag is 0; for any value other than 0, 4, 5
        ' or 6 the row stays and no message is shown.
        If ListView1.SelectedItems.Count = 0 Then Exit Sub

        '2201, 2202, 2203
        If ListView1.SelectedItems(0).Text.Trim.StartsWith("2201") Or _
           ListView1.SelectedItems(0).Text.Trim.StartsWith("2202") Or _
           ListView1.SelectedItems(0).Text.Trim.StartsWith("2203") Then
            MessageBox.Show("You can only delete Tax account in the Company/Budiness Info Setup.", "", _
                                       MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' The index is captured before the deletion, so the same row is removed once DeleteAccount
        ' succeeds.
        Dim i As Integer = ListView1.SelectedIndices(0)

        If ListBox1.SelectedIndex = 1 Then
            ' The balance comes from groupedAccTable as of the last refresh, keyed on the trimmed
            ' row text.
            If SharedFunctions.GetTotalBalance(Trim(ListView1.SelectedItems(0).Text), groupedAccTable) <> 0 Then
                MessageBox.Show("The balance of this account is not zero, and it cannot be deleted!", "Delete Account", _
                                           MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Else
                Dim tStr As String = Trim(ListView1.SelectedItems(0).Text)
                tStr = tStr.Substring(0, tStr.IndexOf(" "))

                ' The account's header is the one active at the selected row, as in the
                ' double-click handler.
                Dim ca As TAccount = New TAccount(tStr, ListView1.Headers(ListView1.GetActiveHeaderIndex(ListView1.SelectedIndices(0))), AccountList)
                ca.DeleteAccount()
                If ca.ErrorFlag = 6 Then
                    MessageBox.Show("This account is a reserved account, and it cannot be deleted!", "Delete Account", _
                               MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                ElseIf ca.ErrorFlag = 4 Then
                    MessageBox.Show("This account has child account(s), and it cannot be deleted!", "Delete Account", _
                                           MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                ElseIf ca.ErrorFlag = 5 Then
                    MessageBox.Show("This account has posted transactions, and it cannot be deleted!", "Delete Account", _
                                           MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                ElseIf ca.ErrorFlag = 0 Then
                    ListView1.Items.RemoveAt(i)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles key presses for every info-page text box. Enter moves focus as Tab would, Escape
    ''' empties the box, and any other key marks the info as modified. The three percentage boxes
    ''' (TextBox19–21) also accept only digits, backspace and a single decimal point. With "12.5"
    ''' already typed, a second "." beeps and is dropped.
    ''' </summary>
    Private Sub TextBoxes_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress, _
    TextBox20.KeyPress, TextBox19.KeyPress, TextBox11.KeyPress, _
                                TextBox12.KeyPress, TextBox13.KeyPress, TextBox14.KeyPress, TextBox15.KeyPress, TextBox16.KeyPress, _
                                TextBox2.KeyPress, TextBox7.KeyPress, TextBox8.KeyPress, TextBox9.KeyPress, TextBox3.KeyPress, _
                                TextBox4.KeyPress, TextBox5.KeyPress, TextBox6.KeyPress, TextBox21.KeyPress, TextBox17.KeyPress, TextBox18.KeyPress, _
                                TextBox10.KeyPress
        If e.KeyChar = Chr(Keys.Enter) Then
            SendKeys.Send("{TAB}")
            e.Handled = True
            Exit Sub
        ElseIf e.KeyChar = Chr(Keys.Escape) Then
            ' Escape clears the box without setting ModifiedFlag, so an Escape on its own does not
            ' cause a save prompt.
            CType(sender, TextBox).Text = ""
            e.Handled = True
            Exit Sub
        Else
            ModifiedFlag = True
        End If

        ' These four control-character codes return before the percentage filter, so they are not
        ' filtered out in the percentage boxes. ModifiedFlag has already been set for them above.
        If Asc(e.KeyChar) = 24 Or Asc(e.KeyChar) = 3 Or Asc(e.KeyChar) = 26 Or Asc(e.KeyChar) = 22 Then
            Exit Sub
        End If

        If sender Is TextBox19 Or sender Is TextBox20 Or sender Is TextBox21 Then
            ' IsNumeric on a single character accepts exactly one digit.
            If (Not IsNumeric(e.KeyChar) And Not CStr(e.KeyChar) = "." And Not e.KeyChar = vbBack) Or _
                ((CStr(e.KeyChar) = ".") And (sender.text.indexof(".") >= 0)) Then
                Beep()
                e.Handled = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns True only when everything has been written. Validation comes first: company name,
    ''' fiscal year end, tax name against percentage, and number checks. Most failures show a
    ''' message and reset DialogResult to None so the dialog stays open. The setup window then
    ''' handles tax renames, the Buy and Sell Goods switch and a company rename; the new-company
    ''' mode creates the folder and files instead. Both end by copying the fields into row 0,
    ''' rebuilding the tax accounts and saving.
    ''' </summary>
    Private Function SaveCompanyInfo() As Boolean
        Dim reopenCompany As Boolean
        ' The name is required unless the setup window is on the chart page. The new-company
        ' dialog always requires it.
        If Not (FormType <> "NewCompany" AndAlso ListBox1.SelectedIndex <> 0) And Trim(TextBox1.Text) = "" Then
            MessageBox.Show("Company Name must be entered.", "Warning", _
                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            DialogResult = Windows.Forms.DialogResult.None
            Return False
        End If

        ' The blank " " format means the picker never received a value.
        If DateTimePicker1.CustomFormat = " " Then
            MessageBox.Show("Fisical Year End must be entered.", "Warning", _
                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            DialogResult = Windows.Forms.DialogResult.None
            Return False
        End If

        ' A nonzero percentage needs its tax name. For example, a percentage of 5 with an empty
        ' Tax1 name stops the save.
        If Val(Trim(TextBox19.Text)) <> 0 And Trim(TextBox3.Text = "") = True Or _
           Val(Trim(TextBox20.Text)) <> 0 And Trim(TextBox6.Text = "") = True Or _
           Val(Trim(TextBox21.Text)) <> 0 And Trim(TextBox18.Text = "") = True Then
            MessageBox.Show("A tax name must be entered if its percentage is not zero.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            DialogResult = Windows.Forms.DialogResult.None
            Return False
        End If


        ' The reverse case: a tax name whose percentage Val reads as 0 is refused. That covers
        ' "0", an empty box and non-numeric text.
        If Val(Trim(TextBox19.Text)) = 0 And Trim(TextBox3.Text <> "") = True Or _
           Val(Trim(TextBox20.Text)) = 0 And Trim(TextBox6.Text <> "") = True Or _
           Val(Trim(TextBox21.Text)) = 0 And Trim(TextBox18.Text <> "") = True Then
            MessageBox.Show("Percentage of tax cannot be zero.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            DialogResult = Windows.Forms.DialogResult.None
            Return False
        End If


        ' CheckTextboxNumber gets the "D" kind and a label for its own message. DialogResult is
        ' not reset on this path.
        If Not SharedFunctions.CheckTextboxNumber(TextBox19.Text, "D"c, "Tax1 Percentage") Or _
           Not SharedFunctions.CheckTextboxNumber(TextBox20.Text, "D"c, "Tax2 Percentage") Or _
           Not SharedFunctions.CheckTextboxNumber(TextBox21.Text, "D"c, "Tax3 Percentage") Then Return False



        Dim dtable As DataTable
        Dim CurrentRow As DataRow
        Dim i As Integer
        ' FormatCompanyName turns the entered name into the folder and profile-file name. An empty
        ' result is refused before NewCompanyPath (SoftwarePath\Data\<name>) is built from it.
        Dim NewName As String = SharedFunctions.FormatCompanyName(TextBox1.Text.Trim)
        If NewName = "" Then
            MessageBox.Show("Invalid Company Name!", Me.Text, _
                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            DialogResult = Windows.Forms.DialogResult.None
            Return False
        End If
        NewCompanyPath = SoftwarePath & "\Data\" & NewName


        If FormType <> "NewCompany" Then
            dtable = AccountList.CompanyInfoDataset.Tables(0)
            CurrentRow = dtable.Rows(0)
            ' Tax fields are compared with the stored row. Percentages are compared with Val of
            ' the text, so "5" and "5.0" count as unchanged.
            If CurrentRow("Tax1") <> Trim(TextBox3.Text) Or _
                CurrentRow("Tax2") <> Trim(TextBox6.Text) Or _
                CurrentRow("Tax3") <> Trim(TextBox18.Text) Or _
                CurrentRow("Percentage1") <> Val(TextBox19.Text.Trim) Or _
                CurrentRow("Percentage2") <> Val(TextBox20.Text.Trim) Or _
                CurrentRow("Percentage3") <> Val(TextBox21.Text.Trim) Then

                ' AccountModifyCheck must pass before any account is renamed. A False result
                ' returns before anything is written.
                If Not SharedFunctions.AccountModifyCheck() Then Return False

                ' Renaming a tax moves account "2201 <old name>" to "2201 <new name>" through
                ' AccountChangeUpdate. If it refuses, that tax's three fields are reset to the
                ' stored values and the save stops.
                If CurrentRow("Tax1") <> Trim(TextBox3.Text) Then
                    If Not SharedFunctions.AccountChangeUpdate("2201 " & CurrentRow("Tax1"), "2201 " & Trim(TextBox3.Text)) Then
                        MessageBox.Show("'" & "2201 " & CurrentRow("Tax1") & "' has posted transactions. It cannot be deleted!", "Setup", _
                                                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        TextBox3.Text = CurrentRow("Tax1")
                        TextBox19.Text = CurrentRow("Percentage1")
                        TextBox4.Text = CurrentRow("Description1")
                        Return False
                    End If
                End If

                If CurrentRow("Tax2") <> Trim(TextBox6.Text) Then
                    If Not SharedFunctions.AccountChangeUpdate("2202 " & CurrentRow("Tax2"), "2202 " & Trim(TextBox6.Text)) Then
                        MessageBox.Show("'" & "2202 " & CurrentRow("Tax2") & "' has posted transactions. It cannot be deleted!", "Setup", _
                                                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        TextBox6.Text = CurrentRow("Tax2")
                        TextBox20.Text = CurrentRow("Percentage2")
                        TextBox5.Text = CurrentRow("Description2")
                        Return False
                    End If

                End If
                If CurrentRow("Tax3") <> Trim(TextBox18.Text) Then
                    If Not SharedFunctions.AccountChangeUpdate("2203 " & CurrentRow("Tax3"), "2203 " & Trim(TextBox18.Text)) Then
                        MessageBox.Show("'" & "2203 " & CurrentRow("Tax3") & "' has posted transactions. It cannot be deleted!", "Setup", _
                                                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        TextBox18.Text = CurrentRow("Tax3")
                        TextBox21.Text = CurrentRow("Percentage3")
                        TextBox17.Text = CurrentRow("Description3")
                        Return False
                    End If

                End If

                ' Changing a percentage only shows this notice; nothing is rewritten for existing
                ' transactions here.
                If (CurrentRow("Percentage1") <> Val(TextBox19.Text.Trim)) Or _
                   (CurrentRow("Percentage2") <> Val(TextBox20.Text.Trim)) Or _
                   (CurrentRow("Percentage3") <> Val(TextBox21.Text.Trim)) Then
                    MessageBox.Show("Tax percentage changes will take effect for any transactions posted from this point on.", _
                            "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

            End If


            ' A flip of Buy and Sell Goods in either direction needs the confirmation below.
            ' Switching it off is also refused while any transaction's account starts with "6",
            ' the COST OF GOODS SOLD category in the default chart; the box is then checked again.
            If (CurrentRow("BuySellGoods") = "Y" And CheckBox1.Checked = False) _
               Or (CurrentRow("BuySellGoods") = "N" And CheckBox1.Checked = True) Then
                If (CurrentRow("BuySellGoods") = "Y" And CheckBox1.Checked = False) Then
                    Dim ad As New AccessDB
                    ' A separate AccessDB instance queries all transactions whose Account text
                    ' begins with "6".
                    Dim tdt As DataTable = ad.GetTransactionTable("select * from transactions where Left(Account,1) ='6'")
                    If tdt.Rows.Count > 0 Then
                        MessageBox.Show("You cannot uncheck Buy and Sell Goods because there are transactions" & _
                        " of Cost of Goods Sold.", "DoMy Accounting", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        CheckBox1.Checked = True
                        Return False
                    End If
                End If

                ' reopenCompany makes the company reopen at the end of a successful save.
                reopenCompany = True
                ' Confirmation, then AccountModifyCheck, then CloseMDIChildren. ModifiedFlag is
                ' cleared first, so if this window's own Closing runs during CloseMDIChildren,
                ' CompanyInfoLeaveConfirm does not prompt. The flag is set again when
                ' CloseMDIChildren refuses.
                If MessageBox.Show("Changing Buy and Sell Goods option will reopen the current Company. " & _
                    "Do you want to continue?", "DoMy Accounting", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> Windows.Forms.DialogResult.Yes Then _
                    Return False
                If Not SharedFunctions.AccountModifyCheck() Then Return False
                ModifiedFlag = False
                If Not MainFrm.getSingletonObject().CloseMDIChildren() Then
                    ModifiedFlag = True
                    Return False
                End If

            End If
            ' Only a change in the formatted name leads to a folder rename; any other edit to the
            ' name is just saved into the row.
            Dim OldName As String = SharedFunctions.FormatCompanyName(CurrentRow("Name"))

            If OldName <> NewName Then

                ' The target folder must not exist yet.
                If System.IO.Directory.Exists(NewCompanyPath) Then
                    MessageBox.Show("Company Name '" & TextBox1.Text.Trim & "' already exists.")
                    DialogResult = Windows.Forms.DialogResult.None
                    Return False
                Else
                    If MessageBox.Show("Changing Company Name needs reopen the current company. " & _
                        "Do you want to continue?", "DoMy Accounting", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> Windows.Forms.DialogResult.Yes Then _
                        Return False

                    ' The same confirmation, check and child-closing sequence as the Buy and Sell
                    ' Goods switch, with ModifiedFlag handled the same way.
                    If Not SharedFunctions.AccountModifyCheck() Then Return False
                    ModifiedFlag = False
                    If Not MainFrm.getSingletonObject().CloseMDIChildren() Then
                        ModifiedFlag = True
                        Return False
                    End If

                    ' The rename runs in this order: copy the whole old folder to the new path,
                    ' delete the copied profile named after the old name, write a profile for the
                    ' new name, then delete the old folder. A failure during the copy stage
                    ' removes the new folder and ends the process. A failure deleting the old
                    ' folder is only reported.
                    Dim oldPath As String = SoftwarePath & "\Data\" & OldName

                    Try
                        'Copy Directory
                        SharedFunctions.DirectoryCopy(oldPath, NewCompanyPath)

                        'Delete profile
                        System.IO.File.Delete(NewCompanyPath & "\" & OldName & ".eac")

                        'Add new profile
                        CreateCompanyProfile(NewCompanyPath & "\", Trim(TextBox1.Text))

                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                        ' Only the new copy is removed; the old folder is still untouched at this
                        ' point.
                        System.IO.Directory.Delete(NewCompanyPath, True)
                        Environment.Exit(0)

                    End Try

                    'Delete old company
                    Try
                        System.IO.Directory.Delete(oldPath, True)
                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                    End Try


                    ' The database path is switched to the copy before a new TAccountList is
                    ' created, and the fields below are written into that list's company-info row.
                    SharedFunctions.DatabasePath = NewCompanyPath & "\DB\"
                    AccountList = New TAccountList
                    dtable = AccountList.CompanyInfoDataset.Tables(0)
                    CurrentRow = dtable.Rows(0)

                    reopenCompany = True
                End If


            End If

        Else '  FormType = "NewCompany"
            ' For a new company the folder must not exist. The folder, its DB subfolder, the data
            ' files from CreateNewCompany and the profile file are then created, and any failure
            ' ends the process.
            If System.IO.Directory.Exists(NewCompanyPath) Then
                MessageBox.Show("Company Name '" & TextBox1.Text.Trim & "' already exists.")
                DialogResult = Windows.Forms.DialogResult.None
                Return False
            End If
            Try
                System.IO.Directory.CreateDirectory(NewCompanyPath)
                System.IO.Directory.CreateDirectory(NewCompanyPath & "\DB")
                CreateNewCompany(NewCompanyPath & "\DB\")
                CreateCompanyProfile(NewCompanyPath & "\", Trim(TextBox1.Text))
            Catch ex As Exception
                MessageBox.Show(ex.Message)
                Environment.Exit(0)
            End Try

            SharedFunctions.DatabasePath = NewCompanyPath & "\DB\"
            AccountList = New TAccountList
            dtable = AccountList.CompanyInfoDataset.Tables(0)
            ' This row is never added to the table. The check below adds a fresh row when the
            ' table is empty and otherwise writes into row 0.
            CurrentRow = dtable.NewRow()
            reopenCompany = True

        End If

        ' Row 0 is the only row this form reads or writes.
        If dtable.Rows.Count = 0 Then
            CurrentRow = dtable.NewRow()
            dtable.Rows.Add(CurrentRow)
        Else
            CurrentRow = dtable.Rows.Item(0)
        End If

        CurrentRow("Name") = Trim(TextBox1.Text)
        CurrentRow("BusinessNo") = Trim(TextBox2.Text)
        CurrentRow("Street1") = Trim(TextBox7.Text)
        CurrentRow("Street2") = Trim(TextBox8.Text)
        CurrentRow("City") = Trim(TextBox9.Text)
        CurrentRow("Province") = Trim(TextBox10.Text)
        CurrentRow("PostalCode") = Trim(TextBox11.Text)
        CurrentRow("Country") = Trim(TextBox12.Text)

        CurrentRow("Phone") = Trim(TextBox13.Text)
        CurrentRow("Fax") = Trim(TextBox14.Text)
        CurrentRow("Email") = Trim(TextBox15.Text)
        CurrentRow("WebSite") = Trim(TextBox16.Text)
        ' Stored as yyyy/MM/dd text, the form RefreshListView reads back.
        CurrentRow("FisicalYearEnd") = Format(DateTimePicker1.Value, "yyyy/MM/dd")

        CurrentRow("Tax1") = Trim(TextBox3.Text)
        ' Percentages are stored as the numbers Val returns, so an empty box stores 0.
        CurrentRow("Percentage1") = Val(Trim(TextBox19.Text))
        CurrentRow("Description1") = Trim(TextBox4.Text)
        CurrentRow("Tax2") = Trim(TextBox6.Text)
        CurrentRow("Percentage2") = Val(Trim(TextBox20.Text))
        CurrentRow("Description2") = Trim(TextBox5.Text)
        CurrentRow("Tax3") = Trim(TextBox18.Text)
        CurrentRow("Percentage3") = Val(Trim(TextBox21.Text))
        CurrentRow("Description3") = Trim(TextBox17.Text)


        ' Tax accounts are rebuilt under header 2200 with i running from 3 down to 1. Each pass
        ' removes any existing A220i node and, when Tax i has a name, recreates it with the row's
        ' name and description, attribute "R" and empty Tax1–Tax3 attributes.
        Dim vIndex As Integer = AccountList.FindHeaderIndex("2200")
        Dim vNode As XmlElement = AccountList.Headers(vIndex).HeaderNode
        Dim tXmlNode As XmlElement
        For i = 3 To 1 Step -1
            tXmlNode = AccountList.GetAccountNode("A220" & i)

            If Not IsNothing(tXmlNode) Then
                vNode.RemoveChild(tXmlNode)
            End If

            If CurrentRow("Tax" & i) <> "" Then
                tXmlNode = AccountList.Doc.CreateElement("A220" & i)
                tXmlNode.SetAttribute("Number", "220" & i)
                tXmlNode.SetAttribute("Name", CurrentRow("Tax" & i))
                tXmlNode.SetAttribute("Description", CurrentRow("Description" & i))

                tXmlNode.SetAttribute("Tax1", "")
                tXmlNode.SetAttribute("Tax2", "")
                tXmlNode.SetAttribute("Tax3", "")
                tXmlNode.SetAttribute("Attributes", "R")

                Dim inserted As Boolean = False
                Dim ChildNode As XmlElement
                For Each ChildNode In vNode.ChildNodes
                    ' The node is inserted before the first child with a larger Number, which
                    ' keeps children in numeric order. With children 2201 and 2210, a new 2202
                    ' lands before 2210; with no larger child it is appended.
                    If Val(ChildNode.Attributes("Number").InnerText) > Val(tXmlNode.Attributes("Number").InnerText) Then
                        vNode.InsertBefore(tXmlNode, ChildNode)
                        inserted = True
                        Exit For
                    End If
                Next

                If Not inserted Then vNode.AppendChild(tXmlNode)
            End If

            ' The chart is saved and the header lists updated on every pass, so this runs three
            ' times per save.
            AccountList.SaveChartOfAccount()

            SharedFunctions.UpdataAccountLists(AccountList, vIndex, vNode)
        Next


        ' Set after the tax loop but before AccountList.SaveCompanyInfo, so it is saved with the
        ' rest of the row.
        If CheckBox1.Checked Then
            CurrentRow("BuySellGoods") = "Y"
        Else
            CurrentRow("BuySellGoods") = "N"
        End If


        '<------------Keep the following code at the last
        AccountList.SaveCompanyInfo()
        ' From here NewCompanyPath names the profile file, SoftwarePath\Data\<name>\<name>.eac.
        NewCompanyPath = NewCompanyPath & "\" & NewName & ".eac"

        ' Only the setup window reopens the company here; the new-company dialog does not call
        ' OpenCompany.
        If (reopenCompany = True) And (FormType <> "NewCompany") Then
            MainFrm.getSingletonObject.OpenCompany(NewCompanyPath)
        End If

        ModifiedFlag = False
        Return True
    End Function

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The caption set in ListBox1_SelectedIndexChanged decides whether this prints or saves.
        If Button1.Text = "Print && Export" Then
            PrintChartOfAccount()
        Else
            ' A successful save closes the dialog with OK. Button1 has no DialogResult of its own, as
            ' Mono would close the dialog before this handler runs.
            If SaveCompanyInfo() Then
                DialogResult = Windows.Forms.DialogResult.OK
                ' Close runs SetupForm_Closing, whose prompt finds ModifiedFlag already cleared by
                ' the save.
                Me.Close()
            End If
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Close goes through SetupForm_Closing, which prompts for unsaved info edits and hides the
        ' setup window instead of closing it.
        BringToFront()

        Me.Close()
    End Sub

    Private Sub SetupFrm_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' Closed and Disposed both remove the form; the Contains check covers the second of the
        ' two calls.
        If OpenedForms.Contains(Me) Then OpenedForms.Remove(Me)
    End Sub

    Private Sub SetupFrm_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        If OpenedForms.Contains(Me) Then OpenedForms.Remove(Me)
    End Sub

    ''' <summary>
    ''' The leave prompt decides the outcome, and Cancel keeps the window open. On OK the
    ''' new-company dialog closes normally. The setup window instead cancels the close, hides,
    ''' clears its page selection and keeps its instance. The main window's closing flag is read
    ''' before the prompt and written back afterwards. If the main window was closing, Close is
    ''' called on it again.
    ''' </summary>
    Private Sub SetupForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Me.WindowState = FormWindowState.Normal Then
            LastLocation = Me.Location
            LastSize = Me.Size
        End If
        Dim mainFrmClosing As Boolean = MainFrm.getSingletonObject.MainFrmCloseEvent
        If CompanyInfoLeaveConfirm() = Windows.Forms.DialogResult.OK Then
            ModifiedFlag = False

            If FormType = "NewCompany" Then
                Exit Sub

            End If
            e.Cancel = True
            Me.Visible = False
            DialogResult = Windows.Forms.DialogResult.None
            ' Setting -1 raises SelectedIndexChanged, which returns at once because no item is
            ' selected. Because of this, the next selection always rebuilds its page.
            ListBox1.SelectedIndex = -1
            MainFrm.getSingletonObject.MainFrmCloseEvent = mainFrmClosing
            If mainFrmClosing = True Then
                MainFrm.getSingletonObject.Close()
            End If
        Else
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' Writes the new company's five data files into path, which must end with a separator (…\DB\).
    ''' Each helper shows the error and ends the process itself on failure.
    ''' </summary>
    Private Sub CreateNewCompany(ByVal path As String)
        Cursor = Cursors.WaitCursor
        CreateChartOfAccountXML(path)
        CreateCompanyDataXML(path)
        CreateTransactionMDB(path)
        CreateAuditTrailMDB(path)
        CreateTaskXML(path)
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Writes a one-row dataset holding the unformatted company name to &lt;path&gt;&lt;formatted
    ''' name&gt;.eac; path must end with a separator. SaveCompanyInfo's final NewCompanyPath points
    ''' at this file.
    ''' </summary>
    Private Sub CreateCompanyProfile(ByVal path As String, ByVal name As String)


        Dim dtable As DataTable
        Dim dRow As DataRow
        Dim dc As DataColumn
        Dim dSet As DataSet

        dtable = New DataTable("Table1")
        dSet = New DataSet("NewDataSet")
        dc = New DataColumn("CompanyName")
        dc.DataType = System.Type.GetType("System.String")
        dc.DefaultValue = ""
        dc.Unique = True
        dtable.Columns.Add(dc)
        dSet.Tables.Add(dtable)

        dRow = dtable.NewRow()
        dRow.Item("CompanyName") = name
        dtable.Rows.Add(dRow)
        Try
            dSet.WriteXml(path & SharedFunctions.FormatCompanyName(name) & ".eac")
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Environment.Exit(0)
        End Try

    End Sub
    ''' <summary>
    ''' Builds the default chart: six top-level categories (1000, 2000, 3000, 5000, 6000, 8000),
    ''' each with at least one header. Only Current Assets gets leaf accounts, Cash and Bank. Every
    ''' element is named "A" plus its Number, the pattern GetAccountNode lookups in this form use.
    ''' Header 2200 starts empty; SaveCompanyInfo adds tax accounts 2201–2203 under it.
    ''' </summary>
    Private Sub CreateChartOfAccountXML(ByVal path As String)
        Dim xmlDoc As XmlDataDocument = New XmlDataDocument
        Dim rootElement As XmlElement = xmlDoc.CreateElement("ChartOfAccount")
        xmlDoc.AppendChild(rootElement)

        Dim xmlAccount As XmlElement
        Dim xmlSubAccount As XmlElement

        ' assets
        xmlAccount = xmlDoc.CreateElement("A" & "1000")
        xmlAccount.SetAttribute("Number", "1000")
        xmlAccount.SetAttribute("Name", "ASSETS")
        xmlAccount.SetAttribute("Attributes", "R")
        xmlDoc.DocumentElement.AppendChild(xmlAccount)

        xmlSubAccount = xmlDoc.CreateElement("A1100")
        xmlSubAccount.SetAttribute("Number", "1100")
        xmlSubAccount.SetAttribute("Name", "Current Assets")
        xmlSubAccount.SetAttribute("Attributes", "R")
        xmlSubAccount.SetAttribute("Position", "UUA")
        xmlSubAccount.SetAttribute("RelationFlag", "NNN")
        xmlAccount.AppendChild(xmlSubAccount)

        Dim xmlSubSubAccount As XmlElement

        xmlSubSubAccount = xmlDoc.CreateElement("A" & "1101")
        xmlSubSubAccount.SetAttribute("Name", "Cash")
        xmlSubSubAccount.SetAttribute("Number", "1101")
        xmlSubSubAccount.SetAttribute("Description", "")
        xmlSubSubAccount.SetAttribute("Attributes", "")
        xmlSubSubAccount.SetAttribute("Position", "UUU")

        xmlSubAccount.AppendChild(xmlSubSubAccount)

        xmlSubSubAccount = xmlDoc.CreateElement("A" & "1102")
        xmlSubSubAccount.SetAttribute("Name", "Bank")
        xmlSubSubAccount.SetAttribute("Number", "1102")
        xmlSubSubAccount.SetAttribute("Description", "")
        xmlSubSubAccount.SetAttribute("Attributes", "")
        xmlSubSubAccount.SetAttribute("Position", "UUU")
        xmlSubAccount.AppendChild(xmlSubSubAccount)

        xmlSubAccount = xmlDoc.CreateElement("A1200")
        xmlSubAccount.SetAttribute("Number", "1200")
        xmlSubAccount.SetAttribute("Name", "Accounts Receivable")
        xmlSubAccount.SetAttribute("Attributes", "R")
        xmlSubAccount.SetAttribute("Position", "UHA")
        xmlSubAccount.SetAttribute("RelationFlag", "TCN")
        xmlAccount.AppendChild(xmlSubAccount)

        xmlSubAccount = xmlDoc.CreateElement("A1500")
        xmlSubAccount.SetAttribute("Number", "1500")
        xmlSubAccount.SetAttribute("Name", "Fixed Assets")
        xmlSubAccount.SetAttribute("Attributes", "R")
        xmlSubAccount.SetAttribute("Position", "HHA")
        xmlSubAccount.SetAttribute("RelationFlag", "TNN")
        xmlAccount.AppendChild(xmlSubAccount)


        ' liabilities
        xmlAccount = xmlDoc.CreateElement("A" & "2000")
        xmlAccount.SetAttribute("Number", "2000")
        xmlAccount.SetAttribute("Name", "LIABILITIES")
        xmlAccount.SetAttribute("Attributes", "R")
        xmlDoc.DocumentElement.AppendChild(xmlAccount)

        xmlSubAccount = xmlDoc.CreateElement("A" & "2200")
        xmlSubAccount.SetAttribute("Number", "2200")
        xmlSubAccount.SetAttribute("Name", "Current Liabilities")
        xmlSubAccount.SetAttribute("Attributes", "R")
        xmlSubAccount.SetAttribute("Position", "HHA")
        xmlSubAccount.SetAttribute("RelationFlag", "NNN")
        xmlAccount.AppendChild(xmlSubAccount)

        xmlSubAccount = xmlDoc.CreateElement("A" & "2500")
        xmlSubAccount.SetAttribute("Number", "2500")
        xmlSubAccount.SetAttribute("Name", "Accounts Payable")
        xmlSubAccount.SetAttribute("Attributes", "R")
        xmlSubAccount.SetAttribute("Position", "HUA")
        xmlSubAccount.SetAttribute("RelationFlag", "NVN")
        xmlAccount.AppendChild(xmlSubAccount)

        xmlSubAccount = xmlDoc.CreateElement("A2600")
        xmlSubAccount.SetAttribute("Number", "2600")
        xmlSubAccount.SetAttribute("Name", "Long Term Liabilities")
        xmlSubAccount.SetAttribute("Attributes", "R")
        xmlSubAccount.SetAttribute("Position", "HHA")
        xmlSubAccount.SetAttribute("RelationFlag", "NNN")
        xmlAccount.AppendChild(xmlSubAccount)

        ' Equity
        xmlAccount = xmlDoc.CreateElement("A" & "3000")
        xmlAccount.SetAttribute("Number", "3000")
        xmlAccount.SetAttribute("Name", "EQUITY")
        xmlAccount.SetAttribute("Attributes", "R")
        xmlDoc.DocumentElement.AppendChild(xmlAccount)

        xmlSubAccount = xmlDoc.CreateElement("A" & "3100")
        xmlSubAccount.SetAttribute("Number", "3100")
        xmlSubAccount.SetAttribute("Name", "Equity (Capital)")
        xmlSubAccount.SetAttribute("Attributes", "R")
        xmlSubAccount.SetAttribute("Position", "HHA")
        xmlSubAccount.SetAttribute("RelationFlag", "NNN")
        xmlAccount.AppendChild(xmlSubAccount)

        ' revenue
        xmlAccount = xmlDoc.CreateElement("A" & "5000")
        xmlAccount.SetAttribute("Number", "5000")
        xmlAccount.SetAttribute("Name", "REVENUE")
        xmlAccount.SetAttribute("Attributes", "R")
        xmlDoc.DocumentElement.AppendChild(xmlAccount)

        xmlSubAccount = xmlDoc.CreateElement("A" & "5100")
        xmlSubAccount.SetAttribute("Number", "5100")
        xmlSubAccount.SetAttribute("Name", "Revenue(Income)")
        xmlSubAccount.SetAttribute("Attributes", "R")
        xmlSubAccount.SetAttribute("Position", "LHH")
        xmlSubAccount.SetAttribute("RelationFlag", "TNI")
        xmlAccount.AppendChild(xmlSubAccount)

        ' COST OF GOODS SOLD
        xmlAccount = xmlDoc.CreateElement("A" & "6000")
        xmlAccount.SetAttribute("Number", "6000")
        xmlAccount.SetAttribute("Name", "COST OF GOODS SOLD")
        xmlAccount.SetAttribute("Attributes", "R")
        xmlDoc.DocumentElement.AppendChild(xmlAccount)

        xmlSubAccount = xmlDoc.CreateElement("A" & "6100")
        xmlSubAccount.SetAttribute("Number", "6100")
        xmlSubAccount.SetAttribute("Name", "Cost Of Goods Sold")
        xmlSubAccount.SetAttribute("Attributes", "R")
        xmlSubAccount.SetAttribute("Position", "HLH")
        xmlSubAccount.SetAttribute("RelationFlag", "TNI")
        xmlAccount.AppendChild(xmlSubAccount)

        ' expenses 
        xmlAccount = xmlDoc.CreateElement("A" & "8000")
        xmlAccount.SetAttribute("Number", "8000")
        xmlAccount.SetAttribute("Name", "EXPENSES")
        xmlAccount.SetAttribute("Attributes", "R")
        xmlDoc.DocumentElement.AppendChild(xmlAccount)

        xmlSubAccount = xmlDoc.CreateElement("A" & "8100")
        xmlSubAccount.SetAttribute("Number", "8100")
        xmlSubAccount.SetAttribute("Name", "Expenses")
        xmlSubAccount.SetAttribute("Attributes", "R")
        xmlSubAccount.SetAttribute("Position", "HLH")
        xmlSubAccount.SetAttribute("RelationFlag", "TNN")
        xmlAccount.AppendChild(xmlSubAccount)

        Try
            xmlDoc.Save(path & "ChartOfAccount.dat")
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Environment.Exit(0)
        End Try

    End Sub

    ''' <summary>
    ''' Writes only the schema of two tables, with no rows. CompanyInfoTable holds the columns
    ''' RefreshListView and SaveCompanyInfo read by name. ReceiptInvoiceNameTable is keyed on Name.
    ''' Every column defaults to an empty string except TaskReminder, which defaults to "On".
    ''' </summary>
    Private Sub CreateCompanyDataXML(ByVal path As String)
        ' 1
        Dim dtable As DataTable
        Dim dc As DataColumn
        Dim parentColumns() As DataColumn
        Dim dSet As DataSet

        dtable = New DataTable("CompanyInfoTable")
        dSet = New DataSet("NewDataSet")
        dc = New DataColumn("Name")
        dc.DataType = System.Type.GetType("System.String")
        dc.DefaultValue = ""
        dc.Unique = True
        dtable.Columns.Add(dc)

        dc = New DataColumn("BusinessNo")
        dc.DefaultValue = ""
        dtable.Columns.Add(dc)

        dc = New DataColumn("Street1")
        dc.DefaultValue = ""
        dtable.Columns.Add(dc)

        dc = New DataColumn("Street2")
        dc.DefaultValue = ""
        dtable.Columns.Add(dc)

        dc = New DataColumn("City")
        dc.DefaultValue = ""
        dtable.Columns.Add(dc)

        dc = New DataColumn("Province")
        dc.DefaultValue = ""
        dtable.Columns.Add(dc)

        dc = New DataColumn("PostalCode")
        dc.DefaultValue = ""
        dtable.Columns.Add(dc)

        dc = New DataColumn("Country")
        dc.DefaultValue = ""
        dtable.Columns.Add(dc)


        dc = New DataColumn("Phone")
        dc.DefaultValue = ""
        dtable.Columns.Add(dc)

        dc = New DataColumn("Fax")
        dc.DefaultValue = ""
        dtable.Columns.Add(dc)

        dc = New DataColumn("Email")
        dc.DefaultValue = ""
        dtable.Columns.Add(dc)

        dc = New DataColumn("WebSite")
        dc.DefaultValue = ""
        dtable.Columns.Add(dc)

        dc = New DataColumn("FisicalYearEnd")
        dc.DefaultValue = ""
        dtable.Columns.Add(dc)

        dc = New DataColumn("Tax1")
        dc.DefaultValue = ""
        dtable.Columns.Add(dc)

        dc = New DataColumn("Percentage1")
        dc.DefaultValue = ""
        dtable.Columns.Add(dc)

        dc = New DataColumn("Description1")
        dc.DefaultValue = ""
        dtable.Columns.Add(dc)


        dc = New DataColumn("Tax2")
        dc.DefaultValue = ""
        dtable.Columns.Add(dc)

        dc = New DataColumn("Percentage2")
        dc.DefaultValue = ""
        dtable.Columns.Add(dc)

        dc = New DataColumn("Description2")
        dc.DefaultValue = ""
        dtable.Columns.Add(dc)


        dc = New DataColumn("tax3")
        dc.DefaultValue = ""
        dtable.Columns.Add(dc)

        dc = New DataColumn("Percentage3")
        dc.DefaultValue = ""
        dtable.Columns.Add(dc)

        dc = New DataColumn("Description3")
        dc.DefaultValue = ""
        dtable.Columns.Add(dc)

        dc = New DataColumn("BuySellGoods")
        dc.DefaultValue = ""
        dtable.Columns.Add(dc)


        dc = New DataColumn("TaskReminder")
        dc.DefaultValue = "On"
        dtable.Columns.Add(dc)

        dSet.Tables.Add(dtable)

        '2
        parentColumns = New DataColumn(1) {}
        dtable = New DataTable("ReceiptInvoiceNameTable")

        dc = New DataColumn("Name")
        dc.DataType = System.Type.GetType("System.String")
        dc.DefaultValue = ""
        dc.Unique = True
        dtable.Columns.Add(dc)

        parentColumns(0) = dc
        dtable.PrimaryKey = parentColumns
        dSet.Tables.Add(dtable)

        Try
            ' WriteXmlSchema writes the table structure only; no data rows go into
            ' CompanyData.dat.
            dSet.WriteXmlSchema(path & "CompanyData.dat")
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Environment.Exit(0)
        End Try

    End Sub

    ''' <summary>
    ''' Writes the schema only for three tables: TaskTable, with a unique Number and text columns
    ''' defaulting to "", and AssignedToTable and LocationTable, each with a single unique key
    ''' column.
    ''' </summary>
    Private Sub CreateTaskXML(ByVal path As String)
        Dim dSet As DataSet
        Dim dtable As DataTable
        Dim dc As DataColumn
        Dim parentColumns() As DataColumn

        dSet = New DataSet("NewDataSet")
        dtable = New DataTable("TaskTable")
        dc = New DataColumn("Number")
        parentColumns = New DataColumn(1) {}
        dc.DataType = System.Type.GetType("System.String")
        dc.DefaultValue = ""
        dc.Unique = True
        dtable.Columns.Add(dc)

        ' Subject,DueDate,Importance,AssignedTo,AssignedDate,Location,DateCompleted
        dc = New DataColumn("Subject")
        dc.DefaultValue = ""
        dtable.Columns.Add(dc)

        dc = New DataColumn("DueDate")
        dc.DefaultValue = ""
        dtable.Columns.Add(dc)

        dc = New DataColumn("Importance")
        dc.DefaultValue = ""
        dtable.Columns.Add(dc)

        dc = New DataColumn("Assignedto")
        dc.DefaultValue = ""
        dtable.Columns.Add(dc)

        dc = New DataColumn("AssignedDate")
        dc.DefaultValue = ""
        dtable.Columns.Add(dc)

        dc = New DataColumn("Location")
        dc.DefaultValue = ""
        dtable.Columns.Add(dc)

        dc = New DataColumn("DateCompleted")
        dc.DefaultValue = ""
        dtable.Columns.Add(dc)


        dc = New DataColumn("Notes")
        dc.DefaultValue = ""
        dtable.Columns.Add(dc)

        dSet.Tables.Add(dtable)

        dtable = New DataTable("AssignedToTable")
        dc = New DataColumn("AssignedTo")
        dc.DataType = System.Type.GetType("System.String")
        dc.DefaultValue = ""
        dc.Unique = True
        dtable.Columns.Add(dc)
        parentColumns(0) = dc
        dtable.PrimaryKey = parentColumns
        dSet.Tables.Add(dtable)

        dtable = New DataTable("LocationTable")
        dc = New DataColumn("Location")
        dc.DataType = System.Type.GetType("System.String")
        dc.DefaultValue = ""
        dc.Unique = True
        dtable.Columns.Add(dc)
        parentColumns(0) = dc
        dtable.PrimaryKey = parentColumns
        dSet.Tables.Add(dtable)

        Try
            dSet.WriteXmlSchema(path & "Tasks.dat")
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the Jet database file Transaction.dat through ADOX, then opens it with an ADODB
    ''' connection so the catalog can append the Transactions table. Debit and Credit are currency
    ''' columns defaulting to 0; RefreshListView sums these per Account. Any failure while creating,
    ''' opening or appending ends the process.
    ''' </summary>
    Private Sub CreateTransactionMDB(ByVal path As String)
        Dim tCat As ADOX.Catalog = New ADOX.Catalog
        Dim tCat2 As ADOX.Catalog
        Dim tConn As ADODB.Connection = New ADODB.Connection
        Dim tIdx As ADOX.Index
        Dim tTbl As ADOX.Table = New ADOX.Table
        tIdx = New ADOX.Index
        tCat2 = New ADOX.Catalog
        Try
            tCat2.Create("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & path & "Transaction.dat")
            ' tCat2 only creates the file; the table is built through tCat on its own connection.
            tCat2 = Nothing
            tConn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & path & "Transaction.dat;")
            tCat.ActiveConnection = tConn
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Environment.Exit(0)
        End Try

        tTbl.Name = "Transactions"

        tTbl.Columns.Append("Account", ADOX.DataTypeEnum.adWChar, 40)
        tTbl.Columns.Append("TDate", ADOX.DataTypeEnum.adDate)

        tTbl.Columns.Append("TransNo", ADOX.DataTypeEnum.adInteger)
        tTbl.Columns.Append("RecordNo", ADOX.DataTypeEnum.adInteger)
        ' ADOX requires a column's ParentCatalog to be set before provider properties such as
        ' AutoIncrement or Default can be assigned.
        tTbl.Columns("RecordNo").ParentCatalog = tCat
        tTbl.Columns("RecordNo").Properties("AutoIncrement").Value = True
        tIdx.Name = "KeyIdx"
        ' RecordNo, the auto-numbered column, backs the unique primary-key index KeyIdx.
        tIdx.Columns.Append("RecordNo", ADOX.DataTypeEnum.adWChar)
        tIdx.PrimaryKey = True
        tIdx.Unique = True
        tTbl.Indexes.Append(tIdx)

        tTbl.Columns.Append("TMemo", ADOX.DataTypeEnum.adWChar, 80)
        tTbl.Columns("TMemo").Attributes = ADOX.ColumnAttributesEnum.adColNullable

        tTbl.Columns.Append("Debit", ADOX.DataTypeEnum.adCurrency)
        tTbl.Columns("Debit").ParentCatalog = tCat
        tTbl.Columns("Debit").Properties("Default").Value = 0

        tTbl.Columns.Append("Credit", ADOX.DataTypeEnum.adCurrency)
        tTbl.Columns("Credit").ParentCatalog = tCat
        tTbl.Columns("Credit").Properties("Default").Value = 0

        tTbl.Columns.Append("HeaderNumber", ADOX.DataTypeEnum.adWChar, 10)
        tTbl.Columns.Append("EntryWindow", ADOX.DataTypeEnum.adWChar, 1)
        tTbl.Columns.Append("PagePosition", ADOX.DataTypeEnum.adWChar, 5)

        tTbl.Columns.Append("TTime", ADOX.DataTypeEnum.adWChar, 15)
        tTbl.Columns("TTime").Attributes = ADOX.ColumnAttributesEnum.adColNullable

        tTbl.Columns.Append("Modified", ADOX.DataTypeEnum.adBoolean)
        tTbl.Columns("Modified").ParentCatalog = tCat
        tTbl.Columns("Modified").Properties("Default").Value = False

        tTbl.Columns.Append("SystemCreated", ADOX.DataTypeEnum.adBoolean)
        tTbl.Columns("SystemCreated").ParentCatalog = tCat
        tTbl.Columns("SystemCreated").Properties("Default").Value = False

        Try
            tCat.Tables.Append(tTbl)
            tCat.Tables.Refresh()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Environment.Exit(0)
        End Try

        tConn.Close()

        tTbl = Nothing
        tCat = Nothing

    End Sub

    ''' <summary>
    ''' Follows the same steps as CreateTransactionMDB, for AuditTrail.dat. The AuditTrail table is
    ''' keyed by the auto-numbered SN and holds Account, date, transaction numbers, currency Debit
    ''' and Credit defaulting to 0, and nullable Deleted, TMemo and OriginalFlag text.
    ''' </summary>
    Private Sub CreateAuditTrailMDB(ByVal path As String)
        Dim tCat As ADOX.Catalog
        Dim tCat2 As ADOX.Catalog = New ADOX.Catalog
        Dim tConn As ADODB.Connection
        Dim tIdx As ADOX.Index
        Dim tTbl As ADOX.Table = New ADOX.Table
        tCat = New ADOX.Catalog
        tConn = New ADODB.Connection
        tIdx = New ADOX.Index

        Try
            tCat2.Create("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & path & "AuditTrail.dat")
            tCat2 = Nothing
            tConn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & path & "AuditTrail.dat;")
            tCat.ActiveConnection = tConn
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Environment.Exit(0)
        End Try

        tTbl.Name = "AuditTrail"
        tTbl.Columns.Append("SN", ADOX.DataTypeEnum.adInteger)
        tTbl.Columns("SN").ParentCatalog = tCat
        tTbl.Columns("SN").Properties("AutoIncrement").Value = True
        tTbl.Columns.Append("Account", ADOX.DataTypeEnum.adWChar, 40)
        tTbl.Columns.Append("TDate", ADOX.DataTypeEnum.adDate)

        tTbl.Columns.Append("TransNo", ADOX.DataTypeEnum.adInteger)
        tTbl.Columns.Append("AuditTrailNo", ADOX.DataTypeEnum.adInteger)
        tTbl.Columns("AuditTrailNo").ParentCatalog = tCat
        tTbl.Columns("AuditTrailNo").Properties("Default").Value = 0

        tIdx.Name = "KeyIdx"
        tIdx.Columns.Append("SN", ADOX.DataTypeEnum.adWChar)
        tIdx.PrimaryKey = True
        tIdx.Unique = True
        tTbl.Indexes.Append(tIdx)

        tTbl.Columns.Append("Deleted", ADOX.DataTypeEnum.adWChar, 3)
        tTbl.Columns("Deleted").Attributes = ADOX.ColumnAttributesEnum.adColNullable

        tTbl.Columns.Append("Debit", ADOX.DataTypeEnum.adCurrency)
        tTbl.Columns("Debit").ParentCatalog = tCat
        tTbl.Columns("Debit").Properties("Default").Value = 0

        tTbl.Columns.Append("Credit", ADOX.DataTypeEnum.adCurrency)
        tTbl.Columns("Credit").ParentCatalog = tCat
        tTbl.Columns("Credit").Properties("Default").Value = 0

        tTbl.Columns.Append("TMemo", ADOX.DataTypeEnum.adWChar, 80)
        tTbl.Columns("TMemo").Attributes = ADOX.ColumnAttributesEnum.adColNullable


        tTbl.Columns.Append("EntryWindow", ADOX.DataTypeEnum.adWChar, 1)
        tTbl.Columns.Append("OriginalFlag", ADOX.DataTypeEnum.adWChar, 1)
        tTbl.Columns("OriginalFlag").Attributes = ADOX.ColumnAttributesEnum.adColNullable
        Try
            tCat.Tables.Append(tTbl)
            tCat.Tables.Refresh()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Environment.Exit(0)
        End Try

        tConn.Close()

        tTbl = Nothing
        tCat = Nothing

    End Sub

    Private Sub DateTimePicker1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DateTimePicker1.KeyPress
        ' Typing in the picker, closing its drop-down or clicking the check box marks the info
        ' page modified, so leaving it prompts to save.
        ModifiedFlag = True
    End Sub

    Private Sub DateTimePicker1CloseUp_CheckBox1Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker1.CloseUp, CheckBox1.Click
        ModifiedFlag = True
    End Sub

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        ' The first value change replaces the blank " " format with a visible date, which also
        ' lets SaveCompanyInfo accept the date.
        If DateTimePicker1.CustomFormat = " " Then
            DateTimePicker1.CustomFormat = "dd MMMM yyyy"
        End If
    End Sub

    ''' <summary>
    ''' Moves sourceAccount's XML node next to targetAccount's: before it when dragged upward
    ''' (sourceIndex &gt; targetIndex), after it otherwise. Both texts must start with the account
    ''' number followed by a space. Afterwards the chart is saved, the header's lists are updated
    ''' and its rows are re-sorted with the moved account selected.
    ''' </summary>
    Public Sub MoveAccount(ByVal sourceAccount As String, ByVal targetAccount As String, ByVal sourceIndex As Integer, ByVal targetIndex As Integer)
        Dim sacctstr As String = sourceAccount.Substring(0, sourceAccount.IndexOf(" "))
        Dim tacctstr As String = targetAccount.Substring(0, targetAccount.IndexOf(" "))
        Dim sacct As XmlElement = AccountList.GetAccountNode("A" & sacctstr)
        Dim tacct As XmlElement = AccountList.GetAccountNode("A" & tacctstr)

        Dim chiacct As XmlNodeList = sacct.GetElementsByTagName(tacct.Name)
        ' The move is skipped when the target lies inside the source's subtree, because a node
        ' cannot be inserted beside one of its own descendants.
        If chiacct.Count > 0 Then
            Exit Sub
        End If

        ' The header is the one active at the source row; its node is passed to
        ' UpdataAccountLists.
        Dim myHeader As TAccountHeader = CType(ListView1.Headers(ListView1.GetActiveHeaderIndex(sourceIndex)), TAccountHeader)
        Dim myNode As XmlNode = AccountList.GetAccountNode("A" & myHeader.HeaderNumber)
        Dim sparentNode As XmlNode, tparentNode As XmlNode
        sparentNode = sacct.ParentNode
        sparentNode.RemoveChild(sacct)
        If sourceIndex > targetIndex Then
            tparentNode = tacct.ParentNode
            tparentNode.InsertBefore(sacct, tacct)
        Else
            tparentNode = tacct.ParentNode
            tparentNode.InsertAfter(sacct, tacct)
        End If
        AccountList.SaveChartOfAccount()

        SharedFunctions.UpdataAccountLists(AccountList, AccountList.Headers.IndexOf(myHeader), myNode)
        Me.SortHeaderListviewItems(myHeader, sourceAccount)
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        ' Simulates an F1 key press, so this button acts exactly like pressing F1.
        System.Windows.Forms.SendKeys.Send("{F1}")
    End Sub

    ''' <summary>
    ''' Copies the chart as displayed into a three-column table: the row text, the balance parsed
    ''' back from its display text, and "B" for bold rows. The table is shown in the print MDI child
    ''' with the company name and fiscal year end as parameters, at zoom 2.
    ''' </summary>
    Public Sub PrintChartOfAccount()
        Cursor = Cursors.WaitCursor
        Dim crPrint As crPrint = MainFrm.getSingletonObject.CRPrintMDIChild
        crPrint.MdiParent = MainFrm.getSingletonObject
        Dim CustomRPT As chartofaccounts
        Dim i As Integer
        Dim dataTable As DataTable = New DataTable
        Dim dtRow As DataRow
        dataTable.Columns.Add("Account")
        dataTable.Columns.Add("Balance", GetType(System.Double))
        dataTable.Columns.Add("Format")

        For i = 0 To ListView1.Items.Count - 1
            ' Category rows ("C"), header rows and account rows are kept; only the "Create new..."
            ' rows are dropped.
            If ListView1.Items(i).Tag <> "N" Then
                dtRow = dataTable.NewRow
                dtRow("Account") = ListView1.Items(i).Text
                If ListView1.Items(i).SubItems.Count > 1 AndAlso ListView1.Items(i).SubItems(1).Text.Trim <> "" Then
                    ' CDec parses the formatted display text. Blank cells never reach this line,
                    ' so zero balances stay null in the table.
                    dtRow("Balance") = System.Convert.ToDouble(CDec(ListView1.Items(i).SubItems(1).Text))
                End If
                If ListView1.Items(i).Font.Bold Then dtRow("Format") = "B" Else dtRow("Format") = ""
                dataTable.Rows.Add(dtRow)
            End If
        Next
        CustomRPT = New chartofaccounts
        ' The company's fiscal year end, as the Company Info page's picker holds it only once that
        ' page has been shown.
        SharedFunctions.AddCRParameter(CustomRPT, "date2", CType(AccountList.CompanyInfoDataset.Tables(0).Rows(0)("FisicalYearEnd"), Date).ToString)
        SharedFunctions.AddCRParameter(CustomRPT, "strCompany", CType(AccountList.CompanyInfoDataset.Tables(0).Rows(0)("Name"), String))
        crPrint.ShowCRByDataSet(dataTable, "Chart of Accounts Print Preview", CustomRPT)

        MainFrm.getSingletonObject.AdjustMDIChildrenSize(crPrint)
        crPrint.BringToFront()
        crPrint.crViewer.Zoom(2)
        Cursor = Cursors.Default

    End Sub

    Private Sub SetupForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' New-company dialog only: shows a wait cursor and pauses one second during Load.
        If FormType = "NewCompany" Then
            Cursor = Cursors.WaitCursor
            Threading.Thread.Sleep(1000)
            Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' A save elsewhere sets NeedRefresh, and the company's setup window reloads once it is the
    ''' active window again (or, under Mono, gets the focus); the new-company dialog has nothing to
    ''' reload.
    ''' </summary>
    Private Sub SetupForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated, MyBase.GotFocus
        If NeedRefresh AndAlso IsMdiChild Then RefreshListView()
    End Sub

    Private Sub SetupForm_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        ' When the window is hidden while minimized, it is set back to Normal at LastLocation, so
        ' showing it again does not bring it up minimized.
        If Not Me.Visible Then
            If Me.WindowState = FormWindowState.Minimized Then
                Me.WindowState = FormWindowState.Normal
                Me.Location = LastLocation
            End If
        End If
    End Sub


    ''' <summary>
    ''' Keeps TextBox2's right edge at least 20 pixels inside the client area and lets a narrowed
    ''' box grow back to at most 188 pixels. For example, Left 300 in a 500-wide client gives a
    ''' width of 180. Widening the client to 600 computes 280, which is capped at 188. The four
    ''' contact boxes and GroupBox1 follow TextBox2's width.
    ''' </summary>
    Private Sub SetupForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If TextBox2.Left + TextBox2.Width > ClientSize.Width - 20 Then
            TextBox2.Width = ClientSize.Width - TextBox2.Left - 20
        ElseIf TextBox2.Width < 188 Then
            TextBox2.Width = ClientSize.Width - TextBox2.Left - 20
            If TextBox2.Width > 188 Then TextBox2.Width = 188
        End If
        TextBox13.Width = TextBox2.Width
        TextBox14.Width = TextBox2.Width
        TextBox15.Width = TextBox2.Width
        TextBox16.Width = TextBox2.Width
        GroupBox1.Width = TextBox2.Left + TextBox2.Width - GroupBox1.Left
    End Sub
End Class
