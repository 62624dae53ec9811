''' <summary>
''' Turns the Transactions and AuditTrail tables into on-screen reports in ListView1 and keeps the
''' same rows in PrintTable for a print preview. The index selected in ListBox1 drives everything: 0
''' general journal, 1 general ledger, 2 trial balance, 3 income statement, 4 balance sheet, 5
''' modified/deleted transactions. The selection handler sets up the pickers and labels and then
''' calls Button3_Click, which clears the list and runs the matching Show method; Button1_Click
''' later sends PrintTable to a report object picked by the same index. Ledger, income statement and
''' balance sheet walk the shared account tree recursively, writing list lines and PrintTable rows
''' in step. Double-clicking a line opens the source entry window or a new ReportFrm narrowed to one
''' account or one audit record, and every instance stays in a shared list from construction until
''' it is closed or disposed.
''' </summary>
Public Class ReportFrm

    ''' <summary>
    ''' Fiscal year end taken from the first company-info row; it is the default end date for every
    ''' dated report.
    ''' </summary>
    Private YearEndDate As Date
    ''' <summary>
    ''' FromDate and LastTransDate are the earliest and latest TDate found when a dated report is
    ''' selected; Todate is the end date placed in the pickers.
    ''' </summary>
    Private FromDate, Todate, LastTransDate As Date
    Private AccountList As TAccountList
    Private transDB As AccessDB
    ''' <summary>
    ''' SQL fragment appended right after the date condition in the ledger and trial balance
    ''' queries; an empty string means no account filter. Each new list selection clears it.
    ''' </summary>
    Private tAccQueryString As String
    ''' <summary>
    ''' Account numbers whose subtrees the ledger walks when AccQueryString is not empty; if it is
    ''' Nothing or empty in that case, no account lines are produced.
    ''' </summary>
    Private SelectedParentAccount As ArrayList
    ''' <summary>
    ''' When False, the ledger drops an account header that nothing was added under and whose
    ''' balance is zero; set from the account selection dialog.
    ''' </summary>
    Private ShowInactiveAccount As Boolean = True
    ''' <summary>
    ''' Rows that mirror the report on screen, with columns that differ per report. Button1_Click
    ''' prints whatever the last Show method left here, so a report must be loaded before it is
    ''' printed.
    ''' </summary>
    Private PrintTable As DataTable
    ''' <summary>
    ''' Set by other code to ask for a reload; Button3_Click clears it after each reload.
    ''' </summary>
    Private tNeedRefresh As Boolean
    ''' <summary>
    ''' Shared by all instances: the last location and size of a report window closed in the normal
    ''' state.
    ''' </summary>
    Public Shared LastLocation As System.Drawing.Point
    Public Shared LastSize As System.Drawing.Size
    ''' <summary>
    ''' Shared list of live instances, filled in the constructor and emptied by the Closed and
    ''' Disposed handlers.
    ''' </summary>
    Private Shared OpenedForms As New ArrayList

    Public Sub New()
        MyBase.New()

        ' Registered before the controls are built, so GetOpenedForm lists the window from the
        ' start.
        OpenedForms.Add(Me)

        ' AccountList has to be set before InitializeForm runs, because that method reads the
        ' company info through it.
        AccountList = TAccountList.getSingletonObject
        transDB = New AccessDB

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        InitializeForm()
    End Sub

    ''' <summary>
    ''' Fills the fixed parts of the form; it reads the first company-info row, so that table must
    ''' hold at least one row.
    ''' </summary>
    Public Sub InitializeForm()
        Me.SuspendLayout()

        ListView1.GridLines = False
        DateTimePicker1.CustomFormat = "dd MMMM yyyy"
        DateTimePicker2.CustomFormat = "dd MMMM yyyy"

        YearEndDate = AccountList.CompanyInfoDataset.Tables(0).Rows(0).Item("FisicalYearEnd")
        ' Six blank items, one for each report index 0 to 5 handled below. The box is disabled, so
        ' the user cannot pick one; the index is set from code, as the drill-down handlers do
        ' through SelectedIndex.
        ListBox1.Items.Add("")
        ListBox1.Items.Add("")
        ListBox1.Items.Add("")
        ListBox1.Items.Add("")
        ListBox1.Items.Add("")
        ListBox1.Items.Add("")
        ListBox1.Enabled = False
        Label4.Text = AccountList.CompanyInfoDataset.Tables(0).Rows(0).Item("Name")
        Label4.Font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
        Label5.Font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
        ' Stays disabled until a report is selected, when the selection handler enables it.
        GroupBox1.Enabled = False

        Me.ResumeLayout()

    End Sub
    ''' <summary>
    ''' Hands out the shared list object itself, so callers see each later add and remove.
    ''' </summary>
    Public Shared Function GetOpenedForm() As ArrayList
        Return OpenedForms
    End Function

    ''' <summary>
    ''' Read by the Activated handler, which reloads when it is True.
    ''' </summary>
    Public Property NeedRefresh() As Boolean
        Get
            Return tNeedRefresh
        End Get
        Set(ByVal value As Boolean)
            tNeedRefresh = value
        End Set
    End Property

    ''' <summary>
    ''' Drill-down code sets this on a new form before calling ShowGeneralLedger on it.
    ''' </summary>
    Public Property AccQueryString() As String
        Get
            Return tAccQueryString
        End Get
        Set(ByVal value As String)
            tAccQueryString = value
        End Set
    End Property

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        Dim tempdb As AccessDB
        Dim tempTable As DataTable

        ' A cleared selection raises this event too; with nothing selected there is no report to
        ' set up.
        If IsNothing(ListBox1.SelectedItem) Then
            Exit Sub
        End If

        ' Layout is suspended while labels, pickers and the list change, and resumed at the end.
        Me.SuspendLayout()

        ListBox1.Refresh()
        GroupBox1.Enabled = True
        ListView1.Clear()
        AccQueryString = ""
        ' Only indices 0 to 4 are dated; the audit list at index 5 keeps the previous dates.
        If ListBox1.SelectedIndex <= 4 Then
            tempdb = New AccessDB
            'Get the date range for the transactions
            tempTable = tempdb.GetTransactionTable("Select TDate from Transactions order by TDate")

            If tempTable.Rows.Count > 0 Then
                FromDate = tempTable.Rows(0).Item("TDate")
                LastTransDate = tempTable.Rows(tempTable.Rows.Count - 1).Item("TDate")

                ' Only the journal runs past the year end. With a year end of 31 Dec and a last
                ' transaction on 15 Jan after it, the journal ends on 15 Jan, while the ledger,
                ' trial balance and income statement end on 31 Dec.
                If ListBox1.SelectedIndex = 0 And LastTransDate > YearEndDate Then
                    Todate = LastTransDate
                Else
                    Todate = YearEndDate
                End If
            Else

                ' With no transactions the range runs from today to the year end. If today is
                ' after the year end, setting DateTimePicker1 and then DateTimePicker2 below fires
                ' both ValueChanged handlers, and both pickers end on the year end.
                FromDate = Date.Today
                Todate = YearEndDate
            End If
        End If

        ' Each branch sets the title label, which pickers show, whether Button5 (account
        ' selection, ledger only) shows, and the picker values.
        If ListBox1.SelectedIndex = 0 Then
            'General journal
            GroupBox1.Text = ""
            Label5.Text = "General Journal"
            DateTimePicker1.Visible = True
            DateTimePicker2.Visible = True
            Button5.Visible = False
            Label1.Visible = True
            Label1.Text = "From:"
            Label2.Visible = True
            DateTimePicker1.Value = FromDate
            DateTimePicker2.Value = Todate

        ElseIf ListBox1.SelectedIndex = 1 Then
            GroupBox1.Text = ""
            Label5.Text = "General Ledger"
            DateTimePicker1.Visible = True
            DateTimePicker2.Visible = True
            Button5.Visible = True
            Label1.Visible = True
            Label1.Text = "From:"
            Label2.Visible = True
            DateTimePicker1.Value = FromDate
            DateTimePicker2.Value = Todate
        ElseIf ListBox1.SelectedIndex = 2 Then
            'Trial Balance
            Label5.Text = "Trial Balance"
            DateTimePicker1.Visible = True
            DateTimePicker2.Visible = True
            Button5.Visible = False
            Label1.Visible = True
            Label1.Text = "From:"
            Label2.Visible = True
            DateTimePicker1.Value = FromDate
            DateTimePicker2.Value = Todate

        ElseIf ListBox1.SelectedIndex = 3 Then
            'Income Statement
            Label5.Text = "Income Statement"
            DateTimePicker1.Visible = True
            DateTimePicker2.Visible = True
            Button5.Visible = False
            Label1.Visible = True
            Label1.Text = "From:"
            Label2.Visible = True
            DateTimePicker1.Value = FromDate
            DateTimePicker2.Value = Todate
        ElseIf ListBox1.SelectedIndex = 4 Then
            'Balance Sheet
            Label5.Text = "Balance Sheet"
            ' The balance sheet is as of a single date: DateTimePicker1 holds Todate and
            ' DateTimePicker2 is hidden, so the two ValueChanged handlers no longer tie the
            ' pickers together.
            DateTimePicker1.Visible = True
            DateTimePicker2.Visible = False
            Button5.Visible = False
            Label1.Visible = True
            Label1.Text = "Date:"
            Label2.Visible = False
            DateTimePicker1.Value = Todate

        ElseIf ListBox1.SelectedIndex = 5 Then
            GroupBox1.Text = ""
            Label5.Text = "Modified/Deleted Transactions"
            DateTimePicker1.Visible = False
            DateTimePicker2.Visible = False
            Button5.Visible = False
            Label1.Visible = False
            Label2.Visible = False

        End If

        ' Loads the report right away; Button3_Click also clears and refills the list.
        Button3_Click(sender, e)

        ' This title is later compared with "Modified/Deleted Transactions Detail" by
        ' Button1_Click, Button3_Click and the double-click code. A drill-down form sets that
        ' exact title after choosing its index, because this line overwrites the title on every
        ' selection.
        Me.Text = "Report - " & Label5.Text

        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Reloads once the user has picked a date from the calendar. Clearing the flag keeps the
    ''' GotFocus handler from running this a second time.
    ''' </summary>
    Private Sub DateTimePickers_CloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker1.CloseUp, DateTimePicker2.CloseUp
        CalendarDropped = False
        Button3_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Mono never raises CloseUp. Its calendar gives the focus back to the picker when it closes,
    ''' so the first GotFocus after a DropDown stands for CloseUp.
    ''' </summary>
    Private CalendarDropped As Boolean

    ''' <summary>
    ''' Marks that a calendar is open so the next GotFocus can stand for its closing.
    ''' </summary>
    Private Sub DateTimePickers_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker1.DropDown, DateTimePicker2.DropDown
        CalendarDropped = True
    End Sub

    Private Sub DateTimePickers_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker1.GotFocus, DateTimePicker2.GotFocus
        If CalendarDropped Then
            DateTimePickers_CloseUp(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Keeps From no later than To: moving From to 10 Mar while To is 5 Mar moves To to 10 Mar. It
    ''' does nothing when DateTimePicker2 is hidden, as for the balance sheet.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        If DateTimePicker2.Visible = True Then
            If DateTimePicker2.Value < DateTimePicker1.Value Then
                DateTimePicker2.Value = DateTimePicker1.Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' The opposite case: moving To before From pulls From back to the same date.
    ''' </summary>
    Private Sub DateTimePicker2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker2.ValueChanged
        If DateTimePicker2.Visible = True Then
            If DateTimePicker2.Value < DateTimePicker1.Value Then
                DateTimePicker1.Value = DateTimePicker2.Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter in either picker reloads the report at once, as a click on Button3 would.
    ''' </summary>
    Private Sub DateTimePickers_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DateTimePicker1.KeyPress, DateTimePicker2.KeyPress

        ' Marking it handled stops the key from being processed further.
        If e.KeyChar = ChrW(Keys.Enter) Then
            Me.Button3.Focus()
            Button3_Click(sender, e)
            e.Handled = True

        End If
    End Sub

    ''' <summary>
    ''' Ledger only: the dialog gives the account filter fragment and the parent accounts to walk,
    ''' and its CheckBox1 sets ShowInactiveAccount. The report reloads only on OK, and the dialog is
    ''' disposed either way.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim FormSelection As New AccountSelectionFrm

        If FormSelection.ShowDialog() = Windows.Forms.DialogResult.OK Then
            AccQueryString = FormSelection.SelectedQueryString
            SelectedParentAccount = FormSelection.SelectedParentAccounts
            If FormSelection.CheckBox1.Checked = True Then
                ShowInactiveAccount = True
            Else
                ShowInactiveAccount = False
            End If
            Threading.Thread.Sleep(100)
            Button3_Click(sender, e)
        End If
        FormSelection.Dispose()

    End Sub

    ''' <summary>
    ''' Print preview. It reuses the main window's preview child, makes it an MDI child, builds the
    ''' report object for the selected index and passes PrintTable with date strings and the company
    ''' name as parameters. PrintTable must come from the last Show call for the same index, because
    ''' each report expects that method's columns.
    ''' </summary>
    Public Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Cursor = Cursors.WaitCursor
        Dim tempWindow As crPrint
        Dim jRpt As generalJournal
        Dim glRpt As generalLedger_new
        Dim tbRpt As trialBalance
        Dim isRpt As incomeStatement_new
        Dim bsRpt As balanceSheet_new
        Dim auditdRpt As auditTrailDetails
        Dim auditRpt As auditTrail

        ' The preview window is the one held by the main window, so each print replaces what it
        ' showed before.
        tempWindow = MainFrm.getSingletonObject.CRPrintMDIChild
        MainFrm.getSingletonObject.NormalizeMDIchild(tempWindow)
        tempWindow.MdiParent = MainFrm.getSingletonObject

        If ListBox1.SelectedIndex = 0 Then
            jRpt = New generalJournal
            AddCRParameter(jRpt, "date1", Me.DateTimePicker1.Value.ToString)
            AddCRParameter(jRpt, "date2", Me.DateTimePicker2.Value.ToString)
            AddCRParameter(jRpt, "strCompany", Me.AccountList.CompanyInfoDataset.Tables(0).Rows(0).Item("Name"))
            tempWindow.ShowCRByDataSet(PrintTable, "General Journal Print Preview", jRpt)
        ElseIf ListBox1.SelectedIndex = 1 Then
            glRpt = New generalLedger_new
            AddCRParameter(glRpt, "date1", Me.DateTimePicker1.Value.ToString)
            AddCRParameter(glRpt, "date2", Me.DateTimePicker2.Value.ToString)
            AddCRParameter(glRpt, "strCompany", Me.AccountList.CompanyInfoDataset.Tables(0).Rows(0).Item("Name"))
            tempWindow.ShowCRByDataSet(PrintTable, "General Ledger Print Preview", glRpt)
        ElseIf ListBox1.SelectedIndex = 2 Then
            tbRpt = New trialBalance
            AddCRParameter(tbRpt, "date1", Me.DateTimePicker1.Value.ToString)
            AddCRParameter(tbRpt, "date2", Me.DateTimePicker2.Value.ToString)
            AddCRParameter(tbRpt, "strCompany", Me.AccountList.CompanyInfoDataset.Tables(0).Rows(0).Item("Name"))
            tempWindow.ShowCRByDataSet(PrintTable, "Trial Balance Print Preview", tbRpt)
        ElseIf ListBox1.SelectedIndex = 3 Then
            isRpt = New incomeStatement_new
            AddCRParameter(isRpt, "date1", Me.DateTimePicker1.Value.ToString)
            AddCRParameter(isRpt, "date2", Me.DateTimePicker2.Value.ToString)
            AddCRParameter(isRpt, "strCompany", Me.AccountList.CompanyInfoDataset.Tables(0).Rows(0).Item("Name"))
            tempWindow.ShowCRByDataSet(PrintTable, "Income Statement Print Preview", isRpt)
        ElseIf ListBox1.SelectedIndex = 4 Then
            bsRpt = New balanceSheet_new
            ' The balance sheet gets only "date2", taken from DateTimePicker1, the single as-of
            ' date shown for this report.
            AddCRParameter(bsRpt, "date2", Me.DateTimePicker1.Value.ToString)
            AddCRParameter(bsRpt, "strCompany", Me.AccountList.CompanyInfoDataset.Tables(0).Rows(0).Item("Name"))
            tempWindow.ShowCRByDataSet(PrintTable, "Balance Sheet Print Preview", bsRpt)
        ElseIf ListBox1.SelectedIndex = 5 Then
            ' A detail window is known only by the exact title given to it by the double-click
            ' handler; any other title prints the audit list.
            If Me.Text = "Modified/Deleted Transactions Detail" Then
                auditdRpt = New auditTrailDetails
                AddCRParameter(auditdRpt, "strCompany", Me.AccountList.CompanyInfoDataset.Tables(0).Rows(0).Item("Name"))
                tempWindow.ShowCRByDataSet(PrintTable, "Modified/Deleted Transactions Detail Print Preview", auditdRpt)
            Else
                auditRpt = New auditTrail
                AddCRParameter(auditRpt, "strCompany", Me.AccountList.CompanyInfoDataset.Tables(0).Rows(0).Item("Name"))
                tempWindow.ShowCRByDataSet(PrintTable, "Modified/Deleted Transactions Print Preview", auditRpt)
            End If
        End If

        ' Sized and brought to the front after the report is loaded into it.
        MainFrm.getSingletonObject.AdjustMDIChildrenSize(tempWindow)
        tempWindow.BringToFront()
        tempWindow.crViewer.Zoom(2)

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Refresh. It clears the list, including its columns, so each Show method adds its own
    ''' columns, and it frames the reload with BeginUpdate and EndUpdate so the list repaints once.
    ''' </summary>
    Public Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click

        ' A detail window is skipped because its rows come from ShowAuditTrailDetail with an audit
        ' number this method does not have; reloading would turn it into the full audit list. With
        ' no selection there is nothing to run.
        If (ListBox1.SelectedIndex = 5 And Me.Text = "Modified/Deleted Transactions Detail") Or ListBox1.SelectedIndex = -1 Then
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        ListView1.Clear()
        ListView1.Refresh()
        ListView1.BeginUpdate()

        If ListBox1.SelectedIndex = 0 Then
            ShowGeneralJournal()
            ListView1.ArrangeColumns(30, 15, 15, 15, 22)
        ElseIf ListBox1.SelectedIndex = 1 Then
            ShowGeneralLedger()
            ListView1.ArrangeColumns(30, 15, 15, 15, 22)
        ElseIf ListBox1.SelectedIndex = 2 Then
            ShowTrialBalance()
        ElseIf ListBox1.SelectedIndex = 3 Then
            ShowIncomeStatement()
        ElseIf ListBox1.SelectedIndex = 4 Then
            ShowBalanceSheet()
        ElseIf ListBox1.SelectedIndex = 5 Then
            ShowAuditTrail()
        End If
        ' Cleared after a reload so the Activated handler does not reload again until someone sets
        ' it.
        NeedRefresh = False
        ListView1.EndUpdate()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Drill-down. The action depends on the report: source entry window for the journal and
    ''' ledger, a new ledger window for the trial balance, income statement and balance sheet, and a
    ''' detail window for the audit list.
    ''' </summary>
    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        Dim rowIndex As Integer
        Dim tempPage As JournalEntryFrm

        If ListView1.SelectedItems.Count > 0 Then
            ' Blank spacer lines and the underline rows from AddLine have empty text and never
            ' react.
            If ListView1.SelectedItems(0).Text <> "" Then
                Me.Cursor = Cursors.WaitCursor
                rowIndex = ListView1.SelectedIndices(0)

                ' Bold journal lines, such as Total, are skipped. Other journal lines carry a Tag
                ' of window letter plus transaction number, so "I123" opens page 123 in
                ' IncomingFrm.
                If ListBox1.SelectedIndex = 0 And ListView1.SelectedItems(0).Font.Bold = False Then 'if it is General Journal Double Click
                    If ListView1.SelectedItems(0).Tag.chars(0) = "I" Then
                        tempPage = IncomingFrm.getSingletonObject
                    ElseIf ListView1.SelectedItems(0).Tag.chars(0) = "O" Then
                        tempPage = OutgoingFrm.getSingletonObject
                    ElseIf ListView1.SelectedItems(0).Tag.chars(0) = "A" Then
                        tempPage = AssetTransferFrm.getSingletonObject
                    ElseIf ListView1.SelectedItems(0).Tag.chars(0) = "G" Then
                        Dim tempGnJnlFrm As GeneralJournalFrm
                        tempGnJnlFrm = GeneralJournalFrm.getSingletonObject
                        tempGnJnlFrm.OpenPage(ListView1.SelectedItems(0).Tag.substring(1))
                        tempGnJnlFrm.WindowState = FormWindowState.Normal
                        tempGnJnlFrm.Size = Me.Size
                        tempGnJnlFrm.StartPosition = Windows.Forms.FormStartPosition.Manual
                        tempGnJnlFrm.MdiParent = Me.MdiParent
                        tempGnJnlFrm.BringToFront()
                        MainFrm.getSingletonObject.NormalizeMDIchild(tempGnJnlFrm)
                        tempGnJnlFrm.Show()
                        MainFrm.getSingletonObject.AdjustMDIChildrenSize(tempGnJnlFrm)
                        Exit Sub
                    End If
                    ' The text after the first character of the Tag is the transaction number
                    ' handed to OpenPage.
                    tempPage.OpenPage(ListView1.SelectedItems(0).Tag.substring(1))
                    tempPage.WindowState = FormWindowState.Normal
                    tempPage.Size = Me.Size
                    tempPage.StartPosition = Windows.Forms.FormStartPosition.Manual
                    tempPage.BringToFront()
                    MainFrm.getSingletonObject.NormalizeMDIchild(tempPage)
                    tempPage.Show()

                    MainFrm.getSingletonObject.AdjustMDIChildrenSize(tempPage)

                ElseIf ListBox1.SelectedIndex = 1 Then 'if it is general ledger double click
                    ' In the ledger only transaction lines get a Tag; header, total and "Other"
                    ' lines have none and are ignored.
                    If Not IsNothing(ListView1.SelectedItems(0).Tag) Then
                        If ListView1.SelectedItems(0).Tag.chars(0) = "I" Then
                            tempPage = IncomingFrm.getSingletonObject
                        ElseIf ListView1.SelectedItems(0).Tag.chars(0) = "O" Then
                            tempPage = OutgoingFrm.getSingletonObject
                        ElseIf ListView1.SelectedItems(0).Tag.chars(0) = "A" Then
                            tempPage = AssetTransferFrm.getSingletonObject
                        ElseIf ListView1.SelectedItems(0).Tag.chars(0) = "G" Then
                            Dim tempGnJnlFrm As GeneralJournalFrm

                            tempGnJnlFrm = GeneralJournalFrm.getSingletonObject
                            tempGnJnlFrm.OpenPage(ListView1.SelectedItems(0).Tag.substring(1))
                            tempGnJnlFrm.WindowState = FormWindowState.Normal
                            tempGnJnlFrm.Size = Me.Size
                            tempGnJnlFrm.StartPosition = Windows.Forms.FormStartPosition.Manual
                            tempGnJnlFrm.MdiParent = Me.MdiParent
                            tempGnJnlFrm.BringToFront()
                            MainFrm.getSingletonObject.NormalizeMDIchild(tempGnJnlFrm)
                            tempGnJnlFrm.Show()
                            MainFrm.getSingletonObject.AdjustMDIChildrenSize(tempGnJnlFrm)
                            Exit Sub
                        End If
                        tempPage.OpenPage(ListView1.SelectedItems(0).Tag.substring(1))
                        tempPage.WindowState = FormWindowState.Normal
                        tempPage.Size = Me.Size
                        tempPage.StartPosition = Windows.Forms.FormStartPosition.Manual
                        tempPage.MdiParent = Me.MdiParent
                        tempPage.BringToFront()
                        MainFrm.getSingletonObject.NormalizeMDIchild(tempPage)
                        tempPage.Show()
                        MainFrm.getSingletonObject.AdjustMDIChildrenSize(tempPage)
                    End If

                ElseIf ListBox1.SelectedIndex = 2 Then
                    ' Trial balance line: opens a new ReportFrm showing the ledger for that
                    ' account, over the same dates.
                    Dim CurrentReportFrm As New BelnoNor.ReportFrm
                    Dim tNode As Xml.XmlNode

                    CurrentReportFrm.MdiParent = Me.MdiParent

                    CurrentReportFrm.Text = "General Ledger"
                    ' Setting the index runs ListBox1_SelectedIndexChanged on the new form. It
                    ' resets the pickers, clears AccQueryString, retitles the form and loads a
                    ' full ledger, and the lines below then narrow it.
                    CurrentReportFrm.ListBox1.SelectedIndex = 1

                    ' The last line is the Total line. Choosing it skips the filter, so the new
                    ' window shows the ledger for every account.
                    If ListView1.SelectedIndices(0) < ListView1.Items.Count - 1 Then
                        ' The account number is the first four characters of the trimmed line, so
                        ' "    1101 Cash" gives node "A1101".
                        tNode = AccountList.GetAccountNode("A" & Trim(ListView1.SelectedItems(0).Text).Substring(0, 4))

                        ' The shared function's fragment is closed with two parentheses before it
                        ' is used in the ledger query; the same number goes in as the only parent
                        ' account to walk.
                        CurrentReportFrm.AccQueryString = SharedFunctions.GetChildrenAccountQuery(tNode, "") & "))"
                        CurrentReportFrm.SelectedParentAccount = New ArrayList
                        CurrentReportFrm.SelectedParentAccount.Add(Trim(ListView1.SelectedItems(0).Text).Substring(0, 4))
                    End If
                    CurrentReportFrm.DateTimePicker1.Value = DateTimePicker1.Value
                    CurrentReportFrm.DateTimePicker2.Value = DateTimePicker2.Value
                    ' Called directly so the new form shows the narrowed ledger before it appears.
                    CurrentReportFrm.ShowGeneralLedger()

                    CurrentReportFrm.ListBox1.Visible = False
                    CurrentReportFrm.WindowState = FormWindowState.Normal
                    CurrentReportFrm.Size = Me.Size
                    CurrentReportFrm.StartPosition = Windows.Forms.FormStartPosition.Manual
                    CurrentReportFrm.ListView1.ArrangeColumns(30, 17, 17, 17, 17)

                    MainFrm.getSingletonObject.NormalizeMDIchild(CurrentReportFrm)
                    CurrentReportFrm.Show()
                    MainFrm.getSingletonObject.AdjustMDIChildrenSize(CurrentReportFrm)

                ElseIf ListBox1.SelectedIndex = 3 And ListView1.SelectedItems(0).Tag = "1" Then     'Income Statement Double Click
                    Dim CurrentReportFrm As New BelnoNor.ReportFrm
                    Dim tNode As Xml.XmlNode

                    CurrentReportFrm.MdiParent = Me.MdiParent

                    CurrentReportFrm.Text = "General Ledger"
                    CurrentReportFrm.ListBox1.SelectedIndex = 1

                    If ListView1.SelectedIndices(0) < ListView1.Items.Count - 1 Then
                        tNode = AccountList.GetAccountNode("A" & Trim(ListView1.SelectedItems(0).Text).Substring(0, 4))

                        CurrentReportFrm.AccQueryString = SharedFunctions.GetChildrenAccountQuery(tNode, "") & "))"
                        CurrentReportFrm.SelectedParentAccount = New ArrayList
                        CurrentReportFrm.SelectedParentAccount.Add(Trim(ListView1.SelectedItems(0).Text).Substring(0, 4))
                    End If
                    CurrentReportFrm.DateTimePicker1.Value = DateTimePicker1.Value
                    CurrentReportFrm.DateTimePicker2.Value = DateTimePicker2.Value
                    CurrentReportFrm.ShowGeneralLedger()

                    CurrentReportFrm.ListBox1.Visible = False
                    CurrentReportFrm.WindowState = FormWindowState.Normal
                    CurrentReportFrm.Size = Me.Size
                    CurrentReportFrm.StartPosition = Windows.Forms.FormStartPosition.Manual
                    CurrentReportFrm.ListView1.ArrangeColumns(30, 17, 17, 17, 17)

                    MainFrm.getSingletonObject.NormalizeMDIchild(CurrentReportFrm)
                    CurrentReportFrm.Show()
                    MainFrm.getSingletonObject.AdjustMDIChildrenSize(CurrentReportFrm)

                ElseIf ListBox1.SelectedIndex = 4 And ListView1.SelectedItems(0).Tag = "1" Then    'Balance Sheet double click
                    Dim CurrentReportFrm As New BelnoNor.ReportFrm
                    Dim tNode As Xml.XmlNode
                    Dim tempString As String

                    CurrentReportFrm.MdiParent = Me.MdiParent

                    CurrentReportFrm.Text = "General Ledger"
                    CurrentReportFrm.ListBox1.SelectedIndex = 1

                    If ListView1.SelectedIndices(0) < ListView1.Items.Count - 1 Then
                        tNode = AccountList.GetAccountNode("A" & Trim(ListView1.SelectedItems(0).Text).Substring(0, 4))

                        CurrentReportFrm.AccQueryString = SharedFunctions.GetChildrenAccountQuery(tNode, "") & "))"
                        CurrentReportFrm.SelectedParentAccount = New ArrayList
                        CurrentReportFrm.SelectedParentAccount.Add(Trim(ListView1.SelectedItems(0).Text).Substring(0, 4))
                    End If
                    tempString = "Select TDate from Transactions order by TDate"
                    ' Takes the earliest TDate from the ordered query, so at least one transaction
                    ' must exist.
                    CurrentReportFrm.DateTimePicker1.Value = transDB.GetTransactionTable(tempString).Rows(0).Item("TDate")
                    CurrentReportFrm.DateTimePicker2.Value = DateTimePicker1.Value
                    CurrentReportFrm.ShowGeneralLedger()

                    CurrentReportFrm.ListBox1.Visible = False
                    CurrentReportFrm.WindowState = FormWindowState.Normal
                    CurrentReportFrm.Size = Me.Size
                    CurrentReportFrm.StartPosition = Windows.Forms.FormStartPosition.Manual
                    CurrentReportFrm.ListView1.ArrangeColumns(30, 17, 17, 17, 17)

                    MainFrm.getSingletonObject.NormalizeMDIchild(CurrentReportFrm)
                    CurrentReportFrm.Show()
                    MainFrm.getSingletonObject.AdjustMDIChildrenSize(CurrentReportFrm)

                ElseIf (ListBox1.SelectedIndex = 5 And ListView1.SelectedItems(0).Text <> "") AndAlso ListView1.SelectedItems(0).Tag <> -1 And Not Me.Text = "Modified/Deleted Transactions Detail" Then
                    Dim CurrentReportFrm As New BelnoNor.ReportFrm

                    CurrentReportFrm.MdiParent = Me.MdiParent
                    ' The index is set before the title, because the selection handler overwrites
                    ' the title; the title set after it marks the form as a detail window.
                    CurrentReportFrm.ListBox1.SelectedIndex = Me.ListBox1.SelectedIndex
                    CurrentReportFrm.Text = "Modified/Deleted Transactions Detail"
                    ' Replaces the audit list loaded by the selection handler with the rows of
                    ' this one audit record, headed by the line's text.
                    CurrentReportFrm.ShowAuditTrailDetail(ListView1.SelectedItems(0).Tag, ListView1.SelectedItems(0).Text.Trim)
                    CurrentReportFrm.ListBox1.Visible = False
                    CurrentReportFrm.WindowState = FormWindowState.Normal
                    CurrentReportFrm.Size = Me.Size
                    CurrentReportFrm.StartPosition = Windows.Forms.FormStartPosition.Manual
                    CurrentReportFrm.ListView1.ArrangeColumns(30, 12, 12, 12, 32)

                    MainFrm.getSingletonObject.NormalizeMDIchild(CurrentReportFrm)
                    CurrentReportFrm.Show()
                    MainFrm.getSingletonObject.AdjustMDIChildrenSize(CurrentReportFrm)

                End If

                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the hand cursor over exactly the lines the double-click handler acts on, using the
    ''' same tests per report.
    ''' </summary>
    Private Sub ListView1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseMove
        If Not IsNothing(ListView1.GetItemAt(e.X, e.Y)) Then
            If ListBox1.SelectedIndex = 0 And ListView1.GetItemAt(e.X, e.Y).Font.Bold = False And ListView1.GetItemAt(e.X, e.Y).Text <> "" Then
                Me.Cursor = Cursors.Hand
            ElseIf ListBox1.SelectedIndex = 1 And Not IsNothing(ListView1.GetItemAt(e.X, e.Y).Tag) Then
                Me.Cursor = Cursors.Hand
            ElseIf ListBox1.SelectedIndex = 2 And ListView1.GetItemAt(e.X, e.Y).Text <> "" Then
                Me.Cursor = Cursors.Hand
            ElseIf ListBox1.SelectedIndex = 3 And ListView1.GetItemAt(e.X, e.Y).Tag = "1" Then
                Me.Cursor = Cursors.Hand
            ElseIf ListBox1.SelectedIndex = 4 And ListView1.GetItemAt(e.X, e.Y).Tag = "1" Then
                Me.Cursor = Cursors.Hand
            ElseIf (ListBox1.SelectedIndex = 5 And ListView1.GetItemAt(e.X, e.Y).Text <> "") AndAlso ListView1.GetItemAt(e.X, e.Y).Tag <> -1 And Not Me.Text = "Modified/Deleted Transactions Detail" Then
                Me.Cursor = Cursors.Hand
            Else
                Me.Cursor = Cursors.Default
            End If
        Else
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' The cursor goes back to the arrow as soon as the mouse leaves the list for another control.
    ''' </summary>
    Private Sub Controls_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseMove, ListBox1.MouseMove, GroupBox1.MouseMove
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub ListView1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Adds a row of blank cells, one per column, and puts 25 underlined spaces in each listed
    ''' column, drawing a rule above the totals that follow. Index 0 is the item's own text and 1
    ''' the first subitem, so (2, 3) in the journal underlines Debit and Credit. Every index must be
    ''' less than the column count.
    ''' </summary>
    Private Sub AddLine(ByVal columnList As ArrayList)
        Dim i As Integer
        Dim tempLine As New ListViewItem("")
        Dim tempFont As Font
        ' Without this, the subitems would take the item's font and the underline would not show.
        tempLine.UseItemStyleForSubItems = False
        For i = 1 To ListView1.Columns.Count - 1
            tempLine.SubItems.Add("")
        Next
        For i = 0 To columnList.Count - 1
            tempLine.subitems(columnList(i)).text = Space(25)
            tempFont = New Font("Arial", 8.25, FontStyle.Underline, GraphicsUnit.Point, CType(0, Byte))
            tempLine.subitems(columnList(i)).Font = tempFont
        Next
        ListView1.Items.Add(tempLine)
    End Sub

    ''' <summary>
    ''' General journal for the picker range, both ends included, with no account filter. Dates go
    ''' into Access # literals as yyyy/MM/dd, and null Debit or Credit become 0 in the query.
    ''' </summary>
    Public Sub ShowGeneralJournal()
        Dim tempdb As AccessDB
        Dim GnJnlTable As New DataTable
        Dim tempString As String
        Dim tempRow As DataRow
        Dim CTransName As String
        Dim CTransNo As Integer
        Dim i As Integer
        Dim tempLine As ListViewItem
        Dim tempStr As String
        Dim tempDouble As Double
        Dim debitTotal As Double
        Dim creditTotal As Double

        ' Within a transaction, lines sort by the first letter of PagePosition and then by the
        ' number after it, so "A9" comes before "A10".
        tempString = "select Account, TDate, TTime, iif(isnull(Debit),0,Debit) as Debit," & _
        " iif(isnull(Credit),0,Credit) as Credit, TransNo," & _
        " EntryWindow, PagePosition, RecordNo, TMemo from Transactions" & _
        " where TDate >= #" & Format(DateTimePicker1.Value, "yyyy\/MM\/dd") & "# and" & _
        " TDate <= #" & Format(DateTimePicker2.Value, "yyyy\/MM\/dd") & _
        "# order by TDate, TTime, TransNo, EntryWindow, left(PagePosition,1), val(mid(PagePosition,2,len(PagePosition)))"

        GnJnlTable = transDB.GetTransactionTable(tempString)
        ' The journal prints the query result as it stands.
        PrintTable = GnJnlTable

        ListView1.Clear()
        ListView1.Columns.Add("Account", 220, HorizontalAlignment.Left)
        ListView1.Columns.Add("Date", 120, HorizontalAlignment.Left)
        ListView1.Columns.Add("Debit", 140, HorizontalAlignment.Right)
        ListView1.Columns.Add("Credit", 140, HorizontalAlignment.Right)
        ListView1.Columns.Add("Memo", 150, HorizontalAlignment.Left)

        ' Inserts a blank line whenever EntryWindow or TransNo differs from the row before. For
        ' rows (I,5), (I,5), (O,5), the blank line goes before the third row. The first row only
        ' records the pair.
        For i = 0 To GnJnlTable.Rows.Count - 1
            tempRow = GnJnlTable.Rows.Item(i)

            If CTransName = "" Then
                CTransNo = tempRow.Item("TransNo")
                CTransName = tempRow.Item("EntryWindow")
            ElseIf CTransName <> tempRow.Item("EntryWindow") Or CTransNo <> tempRow.Item("TransNo") Then
                ListView1.Items.Add("")
                CTransNo = tempRow.Item("TransNo")
                CTransName = tempRow.Item("EntryWindow")
            End If
            tempLine = New ListViewItem(Space(4) & tempRow.Item("Account").ToString)
            tempLine.UseItemStyleForSubItems = False
            tempLine.SubItems.Add(Format(tempRow.Item("TDate"), "dd/MM/yyyy"))
            tempStr = tempRow.Item("Debit").ToString
            ' The raw value is added to the total before it is formatted, so the totals do not
            ' depend on the display format.
            If IsNumeric(tempStr) Then
                debitTotal += CDec(tempStr)
                tempStr = SharedFunctions.FormatNumberString(tempStr)
            End If

            tempLine.SubItems.Add(tempStr)
            tempStr = tempRow.Item("Credit").ToString
            If IsNumeric(tempStr) Then
                creditTotal += CDec(tempStr)
                tempStr = SharedFunctions.FormatNumberString(tempStr)
            End If
            tempLine.SubItems.Add(tempStr)
            tempLine.SubItems.Add(tempRow.Item("TMemo").ToString)
            ' Window letter followed by transaction number; the double-click handler splits it
            ' back with Chars(0) and Substring(1).
            tempLine.Tag = tempRow.Item("EntryWindow") & tempRow.Item("TransNo")
            ListView1.Items.Add(tempLine)

        Next
        ' No rule when the range has no rows; the Total line still appears, with zeros.
        If ListView1.Items.Count > 0 Then
            Dim tempArraylist As New ArrayList

            tempArraylist.Add(2)
            tempArraylist.Add(3)
            AddLine(tempArraylist)
        End If

        tempLine = New ListViewItem("Total")
        tempLine.Font = BoldFont
        ' With five columns the loop runs once, adding one blank Date cell, so the two totals fall
        ' under Debit and Credit.
        For i = 1 To ListView1.Columns.Count - 4
            tempLine.SubItems.Add("")
        Next
        tempLine.SubItems.Add(SharedFunctions.FormatNumberString(debitTotal))
        tempLine.SubItems.Add(SharedFunctions.FormatNumberString(creditTotal))
        ListView1.Items.Add(tempLine)


    End Sub

    ''' <summary>
    ''' Per-account sums of Debit and Credit over the picker range, limited by AccQueryString. The
    ''' trial balance prints the grouped table itself.
    ''' </summary>
    Private Sub ShowTrialBalance()
        Dim tempdb As AccessDB
        Dim tbTable As New DataTable
        Dim tempString As String
        Dim tempRow As DataRow
        Dim i As Integer
        Dim tempLine As ListViewItem
        Dim tempStr As String
        Dim tempDouble As Double
        Dim debitTotal As Double
        Dim creditTotal As Double
        Dim tempArrList As New ArrayList

        ' The trial balance has only three columns, so the rule goes under Debit (1) and Credit
        ' (2).
        tempArrList.Add(1)
        tempArrList.Add(2)

        tempString = "select Account, sum(Debit) as Debit, sum(Credit) as Credit" & _
        " from Transactions" & _
        " where TDate >= #" & Format(DateTimePicker1.Value, "yyyy\/MM\/dd") & "# and" & _
        " TDate <= #" & Format(DateTimePicker2.Value, "yyyy\/MM\/dd") & _
        "#" & AccQueryString & " Group by Account"
        tbTable = transDB.GetTransactionTable(tempString)
        PrintTable = tbTable
        ListView1.Clear()
        ListView1.Columns.Add("Account", 220, HorizontalAlignment.Left)
        ListView1.Columns.Add("Debit", 150, HorizontalAlignment.Right)
        ListView1.Columns.Add("Credit", 150, HorizontalAlignment.Right)

        For i = 0 To tbTable.Rows.Count - 1
            tempRow = tbTable.Rows.Item(i)
            tempLine = New ListViewItem(Space(4) & tempRow.Item("Account").ToString)
            tempLine.UseItemStyleForSubItems = False
            ' An account with no debits in the range sums to null; its text is then empty, so the
            ' cell stays blank and nothing is added to the total.
            tempStr = tempRow.Item("Debit").ToString
            If IsNumeric(tempStr) Then
                debitTotal += CDec(tempStr)
                tempStr = SharedFunctions.FormatNumberString(tempStr)
            End If

            tempLine.SubItems.Add(tempStr)
            tempStr = tempRow.Item("Credit").ToString
            If IsNumeric(tempStr) Then
                creditTotal += CDec(tempStr)
                tempStr = SharedFunctions.FormatNumberString(tempStr)
            End If
            tempLine.SubItems.Add(tempStr)
            ListView1.Items.Add(tempLine)
        Next
        If ListView1.Items.Count > 0 Then
            AddLine(tempArrList)
        End If
        tempLine = New ListViewItem("Total")
        tempLine.Font = BoldFont
        tempLine.SubItems.Add(SharedFunctions.FormatNumberString(debitTotal))
        tempLine.SubItems.Add(SharedFunctions.FormatNumberString(creditTotal))
        ListView1.Items.Add(tempLine)
    End Sub

    ''' <summary>
    ''' General ledger over the picker range. It fills PrintTable and the list by walking account
    ''' nodes through AddAccountToGeneralLedger, with opening balances taken from every transaction
    ''' before the From date.
    ''' </summary>
    Private Sub ShowGeneralLedger()
        Dim tempDB As AccessDB
        Dim tempTable As DataTable
        Dim BTempString As String
        Dim tempString As String
        Dim tempArrList As ArrayList
        Dim AllAccountTotal, creditTotal, debitTotal As Double
        Dim i, noCBA As Integer
        Dim GLTable As New DataTable

        tempArrList = New ArrayList
        tempArrList.Add(2)
        tempArrList.Add(3)
        tempArrList.Add(4)

        ' Counts how many of the quoted numbers '2201', '2202' and '2203' appear in the filter.
        If AccQueryString.IndexOf("'2201'") >= 0 Then
            noCBA = noCBA + 1
        End If

        If AccQueryString.IndexOf("'2202'") >= 0 Then
            noCBA = noCBA + 1
        End If

        If AccQueryString.IndexOf("'2203'") >= 0 Then
            noCBA = noCBA + 1
        End If

        ' The length lost by removing commas is the number of commas. The special order applies
        ' when that count equals the number of those three accounts found (1, 2 or 3), for example
        ' two of them with exactly two commas. VB And binds tighter than Or, so each line below is
        ' one pair.
        BTempString = AccQueryString.Replace(",", "")
        'put CBA transactions in front of other transactions on showing general ledger.
        If AccQueryString.Length - BTempString.Length = 3 And noCBA = 3 Or _
        AccQueryString.Length - BTempString.Length = 2 And noCBA = 2 Or _
        AccQueryString.Length - BTempString.Length = 1 And noCBA = 1 Then

            ' For accounts starting 2201, 2202 or 2203, rows with no credit come first, then rows
            ' with a credit, and within each group rows go by date. Other accounts get 0 for both
            ' keys and sort by date alone.
            BTempString = " order by Account, iif(Left(Account,4)='2201' or Left(Account,4)='2202' or Left(Account,4)='2203',iif(isnull(Credit) or Credit=0,0,1),0), iif(Left(Account,4)='2201' or Left(Account,4)='2202' or Left(Account,4)='2203',iif(isnull(Debit) or Debit=0,0,1),0), TDate, EntryWindow, TransNo, RecordNo"
        Else
            BTempString = " order by Account, TDate, EntryWindow, TransNo, RecordNo"
        End If


        ' AccNo, the first four characters of Account, is what AddAccountToGeneralLedger selects
        ' transactions by; Debit and Credit come back as 0 instead of null.
        tempString = "select Account, Left(Account,4) as AccNo, TDate, TransNo, iif(isnull(Debit),0,Debit) as Debit," & _
        " iif(isnull(Credit),0,Credit) as Credit, EntryWindow," & _
        " iif(isnull(debit),0,debit) -iif(isnull(credit),0,credit) as Balance, 0.01 as AccumulatedBalance from Transactions" & _
        " where TDate >= #" & Format(DateTimePicker1.Value, "yyyy\/MM\/dd") & "# and" & _
        " TDate <= #" & Format(DateTimePicker2.Value, "yyyy\/MM\/dd") & _
        "#" & AccQueryString & BTempString

        GLTable = transDB.GetTransactionTable(tempString)

        ' Built fresh for the ledger. Format is "B" for header and "Other" lines, empty for
        ' transactions, "BL" for totals and "E" for blank spacer rows.
        PrintTable = New DataTable
        PrintTable.Columns.Add("Account")
        PrintTable.Columns.Add("TDate")
        PrintTable.Columns.Add("Debit", GetType(Double))
        PrintTable.Columns.Add("Credit", GetType(Double))
        PrintTable.Columns.Add("Balance", GetType(Double))
        PrintTable.Columns.Add("Format")


        ' Opening balances: per-account sums for all dates before From, with no account filter.
        BTempString = "select Account, sum(Debit) as Debit, sum(Credit) as Credit" & _
        " from Transactions" & _
        " where TDate < #" & Format(DateTimePicker1.Value, "yyyy\/MM\/dd") & "#group by Account"

        tempDB = New AccessDB
        tempTable = tempDB.GetTransactionTable(BTempString)

        ListView1.Clear()
        ListView1.Columns.Add("Account", 220, HorizontalAlignment.Left)
        ListView1.Columns.Add("Date", 100, HorizontalAlignment.Left)
        ListView1.Columns.Add("Debit", 150, HorizontalAlignment.Right)
        ListView1.Columns.Add("Credit", 150, HorizontalAlignment.Right)
        ListView1.Columns.Add("Balance", 150, HorizontalAlignment.Right)
        ' With no filter, every top-level header entry visited is walked; with a filter, only the
        ' chosen parent accounts. An empty parent list yields an empty ledger.
        If AccQueryString = "" Then
            ' Only even-indexed Headers entries are visited, here and in the income
            ' statement and balance sheet loops.
            For i = 0 To AccountList.Headers.Count - 1 Step 2
                tempArrList = AddAccountToGeneralLedger(AccountList.Headers.Item(i).headernode, 0, GLTable, tempTable)
                ' Item(1) is the debit total and Item(2) the credit total.
                AllAccountTotal = AllAccountTotal + tempArrList.Item(0)
                debitTotal = debitTotal + tempArrList.Item(1)
                creditTotal = creditTotal + tempArrList.Item(2)
            Next
        ElseIf Not IsNothing(SelectedParentAccount) Then

            If SelectedParentAccount.Count > 0 Then
                For i = 0 To SelectedParentAccount.Count - 1
                    Dim tempNode As Xml.XmlNode = AccountList.GetAccountNode("A" & SelectedParentAccount.Item(i))

                    tempArrList = AddAccountToGeneralLedger(tempNode, 0, GLTable, tempTable)
                    AllAccountTotal = AllAccountTotal + tempArrList.Item(0)
                    debitTotal = debitTotal + tempArrList.Item(1)
                    creditTotal = creditTotal + tempArrList.Item(2)
                Next
            End If
        End If

        ' A blank spacer line at the end is removed from both the list and PrintTable; it was
        ' added together with an "E" row, so the two stay in line.
        If ListView1.Items.Count > 0 Then
            If ListView1.Items.Item(ListView1.Items.Count - 1).Text = "" Then
                ListView1.Items.Item(ListView1.Items.Count - 1).Remove()
                PrintTable.Rows.RemoveAt(PrintTable.Rows.Count - 1)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Writes one account node and its subtree to the list and PrintTable and returns tempArrList
    ''' with Balance, debitTotal and creditTotal appended. The caller reads items 0 to 2. level sets
    ''' the indent, INDENT spaces per level. tbl holds the period's transactions, and
    ''' BeginingBalanceTBL the sums before the period.
    ''' </summary>
    Private Function AddAccountToGeneralLedger(ByVal node As Xml.XmlNode, ByVal level As Integer, ByVal tbl As DataTable, ByVal BeginingBalanceTBL As DataTable) As ArrayList
        Dim tempList As New ArrayList
        Dim tempArrList As New ArrayList
        Dim nodeLevel As Integer
        Dim i As Integer
        Dim oppBalance As Boolean

        tempList.Add(2)
        tempList.Add(3)
        tempList.Add(4)

        ' Accounts starting with 2, 3 or 5 keep balances as credit minus debit, so a 100 credit on
        ' a 2xxx account raises its balance by 100; all others use debit minus credit.
        If node.Attributes("Number").InnerText.Chars(0) = "2" Or node.Attributes("Number").InnerText.Chars(0) = "3" Or node.Attributes("Number").InnerText.Chars(0) = "5" Then
            oppBalance = True
        End If

        Dim tLine As ListViewItem
        Dim tempRow As DataRow
        Dim tempLine As ListViewItem
        nodeLevel = level
        Dim Balance, creditTotal, debitTotal As Double
        Dim otherBalance, otherDebitTotal, otherCreditTotal As Double

        'Add account number and account name to view.
        'Check to see if it is the highest level header node
        '  (not the root node(-1) and not one of the account category
        '  header node(0,1,2,3,4,5,6,7,8))

        If Not node.ParentNode.ParentNode.ParentNode Is AccountList.Doc Then
            ' Nodes that are not top-level get a bold header line showing their opening balance in
            ' the Balance column.
            tLine = New ListViewItem
            tLine.Text = Space(INDENT * nodeLevel) & node.Attributes("Number").InnerText & " " & node.Attributes("Name").InnerText
            tLine.Font = BoldFont
            tLine.SubItems.Add("")
            tLine.SubItems.Add("")
            tLine.SubItems.Add("")

            ' The opening balance is looked up by the "Number Name" text in the table of sums
            ' before the period, then given the account's sign.
            Balance = SharedFunctions.GetTotalBalance(node.Attributes("Number").InnerText & " " & node.Attributes("Name").InnerText, BeginingBalanceTBL)

            If oppBalance Then
                Balance = -Balance
            End If

            ' Two decimals, leading zero, no parentheses, digits grouped, so -1234.5 shows as
            ' -1,234.50.
            tLine.SubItems.Add(FormatNumber(Balance, 2, TriState.True, TriState.False, TriState.True))

            ListView1.Items.Add(tLine)

            tempRow = PrintTable.NewRow
            tempRow.Item("Account") = tLine.Text
            tempRow.Item("Debit") = 0
            tempRow.Item("Credit") = 0
            tempRow.Item("Balance") = Balance
            tempRow.Item("Format") = "B"
            PrintTable.Rows.Add(tempRow)
        Else
            ' Top-level nodes get no header or total; lowering level by one lets their children
            ' indent one step less, so a level of 0 gives children at 0.
            level = level - 1
        End If

        Dim tarray() As DataRow
        Dim tempNode As Xml.XmlNode

        'Select all the transactions under this account node by using acc. no.
        tarray = tbl.Select("AccNo = '" & node.Attributes("Number").InnerText & "'")

        'Loop thru the childrennode list to find sub-account below this account
        '  if no sub account is found then add this account number, name and transactions to view
        '  if there is sub account found then add total amount of sub account to the balance

        If node.HasChildNodes Then
            level = level + 1
            For Each tempNode In node.ChildNodes
                tempArrList = AddAccountToGeneralLedger(tempNode, level, tbl, BeginingBalanceTBL)
                Balance = Balance + tempArrList.Item(0)
                debitTotal = debitTotal + tempArrList.Item(1)
                creditTotal = creditTotal + tempArrList.Item(2)
            Next


            If tarray.Length > 0 Then
                tLine = New ListViewItem
                tLine.Font = BoldFont
                tLine.Text = Space(INDENT * level) & node.Attributes("Number").InnerText & " " & node.Attributes("Name").InnerText & " Other"
                tLine.SubItems.Add("")
                tLine.SubItems.Add("")
                tLine.SubItems.Add("")

                ' Takes its opening balance from GetBalance, while the header used
                ' GetTotalBalance.
                otherBalance = SharedFunctions.GetBalance(node.Attributes("Number").InnerText & " " & node.Attributes("Name").InnerText, BeginingBalanceTBL)
                If oppBalance Then
                    otherBalance = -otherBalance
                End If

                tLine.SubItems.Add(FormatNumber(otherBalance, 2, TriState.True, TriState.False, TriState.True))
                ListView1.Items.Add(tLine)
                tempRow = PrintTable.NewRow
                tempRow.Item("Account") = tLine.Text
                tempRow.Item("Debit") = 0
                tempRow.Item("Credit") = 0
                tempRow.Item("Balance") = otherBalance
                tempRow.Item("Format") = "B"
                PrintTable.Rows.Add(tempRow)
                ' Running balance from the opening: an asset opening at 100 with a 50 debit shows
                ' 150, and a 30 credit after it shows 120.
                For i = 0 To tarray.Length - 1
                    tLine = New ListViewItem
                    tLine.Text = Space(INDENT * (1 + level)) & tarray(i).Item("Account").ToString
                    tLine.SubItems.Add(Format(tarray(i).Item("TDate"), "dd/MM/yyyy"))
                    tLine.SubItems.Add(SharedFunctions.FormatNumberString(tarray(i).Item("Debit")))
                    tLine.SubItems.Add(SharedFunctions.FormatNumberString(tarray(i).Item("Credit")))
                    otherDebitTotal = otherDebitTotal + tarray(i).Item("Debit")
                    otherCreditTotal = otherCreditTotal + tarray(i).Item("Credit")
                    If oppBalance Then
                        otherBalance = otherBalance + (tarray(i).Item("Credit") - tarray(i).Item("Debit"))
                    Else
                        otherBalance = otherBalance + (tarray(i).Item("Debit") - tarray(i).Item("Credit"))
                    End If

                    tLine.SubItems.Add(FormatNumber(otherBalance, 2, TriState.True, TriState.False, TriState.True))

                    ' The same window-letter-plus-number Tag as the journal, so these lines open
                    ' their source entry on double-click.
                    tLine.Tag = tarray(i).Item("EntryWindow") & tarray(i).Item("TransNo")
                    ListView1.Items.Add(tLine)

                    tempRow = PrintTable.NewRow
                    tempRow.Item("Account") = tLine.Text
                    tempRow.Item("TDate") = Format(tarray(i).Item("TDate"), "dd/MM/yyyy")
                    tempRow.Item("Debit") = tarray(i).Item("Debit")
                    tempRow.Item("Credit") = tarray(i).Item("Credit")
                    tempRow.Item("Balance") = otherBalance
                    tempRow.Item("Format") = ""
                    PrintTable.Rows.Add(tempRow)
                Next
                ' Rule under Debit, Credit and Balance, the three columns the "Other Total" line
                ' fills.
                AddLine(tempList)
                tLine = New ListViewItem
                tLine.Font = BoldFont
                tLine.Text = Space(INDENT * level) & node.Attributes("Number").InnerText & " " & node.Attributes("Name").InnerText & " Other Total"
                tLine.SubItems.Add("")
                tLine.SubItems.Add(SharedFunctions.FormatNumberString(otherDebitTotal))
                tLine.SubItems.Add(SharedFunctions.FormatNumberString(otherCreditTotal))
                tLine.SubItems.Add(FormatNumber(otherBalance, 2, TriState.True, TriState.False, TriState.True))
                ListView1.Items.Add(tLine)

                tempRow = PrintTable.NewRow
                tempRow.Item("Account") = tLine.Text
                tempRow.Item("Debit") = otherDebitTotal
                tempRow.Item("Credit") = otherCreditTotal
                tempRow.Item("Balance") = otherBalance
                tempRow.Item("Format") = "BL"
                PrintTable.Rows.Add(tempRow)

                ' Blank spacer line, paired with an "E" row so the list and PrintTable stay
                ' aligned.
                ListView1.Items.Add("")

                tempRow = PrintTable.NewRow
                tempRow.Item("Account") = ""
                tempRow.Item("Debit") = 0
                tempRow.Item("Credit") = 0
                tempRow.Item("Balance") = 0
                tempRow.Item("Format") = "E"
                PrintTable.Rows.Add(tempRow)

                ' The "Other" block is added to the node's totals, so the control total covers
                ' both the sub-accounts and the account's own postings.
                Balance = Balance + otherBalance
                debitTotal = debitTotal + otherDebitTotal
                creditTotal = creditTotal + otherCreditTotal
            End If
        Else
            'the below is the normal process to extract non-control account without sub account (control account has sub-account under it)
            For i = 0 To tarray.Length - 1
                tLine = New ListViewItem
                tLine.Text = Space(INDENT * (1 + level)) & tarray(i).Item("Account").ToString
                tLine.SubItems.Add(Format(tarray(i).Item("TDate"), "dd/MM/yyyy"))
                tLine.SubItems.Add(SharedFunctions.FormatNumberString(tarray(i).Item("Debit")))
                tLine.SubItems.Add(SharedFunctions.FormatNumberString(tarray(i).Item("Credit")))
                debitTotal = debitTotal + tarray(i).Item("Debit")
                creditTotal = creditTotal + tarray(i).Item("Credit")

                If oppBalance Then
                    Balance = Balance + (tarray(i).Item("Credit") - tarray(i).Item("Debit"))
                Else
                    Balance = Balance + (tarray(i).Item("Debit") - tarray(i).Item("Credit"))
                End If

                tLine.SubItems.Add(FormatNumber(Balance, 2, TriState.True, TriState.False, TriState.True))
                tLine.Tag = tarray(i).Item("EntryWindow") & tarray(i).Item("TransNo")
                ListView1.Items.Add(tLine)

                tempRow = PrintTable.NewRow
                tempRow.Item("Account") = tLine.Text
                tempRow.Item("TDate") = Format(tarray(i).Item("TDate"), "dd/MM/yyyy")
                tempRow.Item("Debit") = tarray(i).Item("Debit")
                tempRow.Item("Credit") = tarray(i).Item("Credit")
                tempRow.Item("Balance") = Balance
                tempRow.Item("Format") = ""
                PrintTable.Rows.Add(tempRow)
            Next
        End If


        'Add the Control account total balance
        If Not node.ParentNode.ParentNode.ParentNode Is AccountList.Doc Then

            ' Drops the header when inactive accounts are hidden and nothing follows it, and its
            ' Balance cell is missing or zero. An account with no transactions and an opening of
            ' 0.00 loses its header, and no total line is added.
            If ShowInactiveAccount = False And ListView1.Items.Item(ListView1.Items.Count - 1).Text = Space(INDENT * nodeLevel) & node.Attributes("Number").InnerText & " " & node.Attributes("Name").InnerText And (ListView1.Items.Item(ListView1.Items.Count - 1).SubItems.Count < 5 Or (ListView1.Items.Item(ListView1.Items.Count - 1).SubItems.Count = 5 AndAlso Val(ListView1.Items.Item(ListView1.Items.Count - 1).SubItems.Item(4).Text) = 0)) Then
                ListView1.Items.Item(ListView1.Items.Count - 1).Remove()
                PrintTable.Rows.RemoveAt(PrintTable.Rows.Count - 1)
            Else
                ' A blank spacer left by the last child is removed so the rule and total come
                ' right after the last line; its "E" row goes with it.
                If ListView1.Items.Count > 0 Then
                    If ListView1.Items.Item(ListView1.Items.Count - 1).Text = "" Then
                        ListView1.Items.Item(ListView1.Items.Count - 1).Remove()
                        PrintTable.Rows.RemoveAt(PrintTable.Rows.Count - 1)
                    End If
                End If

                ' Rule, bold total line ("BL") and a blank spacer ("E") close the account.
                AddLine(tempList)
                tLine = New ListViewItem
                tLine.Text = Space(INDENT * nodeLevel) & node.Attributes("Number").InnerText & " " & node.Attributes("Name").InnerText & " Total"
                tLine.Font = BoldFont

                tLine.SubItems.Add("")
                tLine.SubItems.Add(SharedFunctions.FormatNumberString(debitTotal))
                tLine.SubItems.Add(SharedFunctions.FormatNumberString(creditTotal))
                tLine.SubItems.Add(FormatNumber(Balance, 2, TriState.True, TriState.False, TriState.True))
                ListView1.Items.Add(tLine)

                tempRow = PrintTable.NewRow
                tempRow.Item("Account") = tLine.Text
                tempRow.Item("Debit") = debitTotal
                tempRow.Item("Credit") = creditTotal
                tempRow.Item("Balance") = Balance
                tempRow.Item("Format") = "BL"
                PrintTable.Rows.Add(tempRow)

                ListView1.Items.Add("")

                tempRow = PrintTable.NewRow
                tempRow.Item("Account") = ""
                tempRow.Item("Debit") = 0
                tempRow.Item("Credit") = 0
                tempRow.Item("Balance") = 0
                tempRow.Item("Format") = "E"
                PrintTable.Rows.Add(tempRow)

            End If

        End If
        tempArrList.Add(Balance)
        tempArrList.Add(debitTotal)
        tempArrList.Add(creditTotal)
        Return tempArrList
    End Function

    ''' <summary>
    ''' Writes one account of the income statement or balance sheet and returns its signed total for
    ''' the category sums. An account whose total is zero is not shown and returns 0. Both figures
    ''' come from tbl, looked up by the trimmed "Number Name" text: tAccTotal through
    ''' GetTotalBalance and tAccBalance through GetBalance.
    ''' </summary>
    Private Function AddAccountBalancetoListview(ByVal node As Xml.XmlNode, ByVal level As Integer, ByVal tbl As DataTable, ByVal RetainedEarning As Double) As Double
        Dim tAccTotal, tAccBalance As Double
        Dim tempArrList As New ArrayList
        Dim i As Integer
        Dim tLine As ListViewItem
        Dim tempString As String
        Dim tempRow As DataRow

        ' The two-column reports underline only the Balance column.
        tempArrList.Add(1)

        tLine = New ListViewItem

        tLine.Text = Space(INDENT * level) & node.Attributes("Number").InnerText & " " & node.Attributes("Name").InnerText
        ' The printed text keeps the indent and name but drops the account number.
        tempString = Space(INDENT * level) & " " & node.Attributes("Name").InnerText
        tempRow = PrintTable.NewRow()
        tempRow.Item("Account") = tempString

        tempRow.Item("Balance") = 0
        tempRow.Item("Format") = ""
        tAccTotal = SharedFunctions.GetTotalBalance(tLine.Text.Trim, tbl)
        tAccBalance = SharedFunctions.GetBalance(tLine.Text.Trim, tbl)

        ' Accounts starting with 2, 3 or 5 are shown with the sign flipped, so credit balances
        ' come out positive.
        If node.Attributes("Number").InnerText.Chars(0) = "2" Or node.Attributes("Number").InnerText.Chars(0) = "3" Or node.Attributes("Number").InnerText.Chars(0) = "5" Then
            tAccBalance = -tAccBalance
            tAccTotal = -tAccTotal
        End If

        ' Retained earnings are folded into account 3100. With a 3100 total of 5,000 and retained
        ' earnings of 1,200 it shows 6,200, and it is listed even with no postings of its own.
        If node.Attributes("Number").InnerText = "3100" And Val(RetainedEarning) <> 0 Then
            tAccTotal = tAccTotal + Val(RetainedEarning)
        End If

        If tAccTotal <> 0 Then
            ' Top-level lines at level 1 get no tag, so only deeper lines drill down to the
            ' ledger.
            If level > 1 Then
                tLine.Tag = "1"
            End If
            ListView1.Items.Add(tLine)
            PrintTable.Rows.Add(tempRow)

            ' A total that differs from the account's own balance means sub-accounts hold amounts.
            ' For example, 1100 with total 800 and own balance 0 lists its children and then a
            ' Total of 800, while a leaf with total 300 and balance 300 takes the single-line
            ' branch below.
            If tAccTotal <> tAccBalance Then


                level = level + 1

                Dim tempNode As Xml.XmlNode
                For Each tempNode In node.ChildNodes
                    AddAccountBalancetoListview(tempNode, level, tbl, RetainedEarning)
                Next

                If tAccBalance <> 0 Then
                    tLine = New ListViewItem
                    tLine.Text = Space(INDENT * level) & node.Attributes("Number").InnerText & " " & node.Attributes("Name").InnerText & " Other"
                    tempString = Space(INDENT * level) & " " & node.Attributes("Name").InnerText & " Other"
                    tLine.SubItems.Add(SharedFunctions.FormatNumberString(tAccBalance))
                    tLine.Tag = "1"
                    ListView1.Items.Add(tLine)
                    tempRow = PrintTable.NewRow()
                    tempRow.Item("Account") = tempString

                    tempRow.Item("Balance") = tAccBalance
                    tempRow.Item("Format") = ""
                    PrintTable.Rows.Add(tempRow)
                End If
                ' The retained earnings line has a fixed indent of eight and no Tag, so it cannot
                ' be drilled into.
                If node.Attributes("Number").InnerText = "3100" And Val(RetainedEarning) <> 0 Then
                    tLine = New ListViewItem
                    tLine.Text = Space(8) & "3101 Retained Earning (Deficit)"
                    tempString = Space(8) & "Retained Earning (Deficit)"
                    tLine.SubItems.Add(SharedFunctions.FormatNumberString(RetainedEarning))
                    ListView1.Items.Add(tLine)
                    tempRow = PrintTable.NewRow()
                    tempRow.Item("Account") = tempString

                    tempRow.Item("Balance") = RetainedEarning
                    tempRow.Item("Format") = ""
                    PrintTable.Rows.Add(tempRow)
                End If
                AddLine(tempArrList)
                tLine = New ListViewItem
                ' level was raised for the children, so level - 1 puts the total at the account's
                ' own indent; it prints with Format "L".
                tLine.Text = Space(INDENT * (level - 1)) & node.Attributes("Number").InnerText & " " & node.Attributes("Name").InnerText & " Total"
                tempString = Space(INDENT * (level - 1)) & " " & node.Attributes("Name").InnerText & " Total"
                tLine.SubItems.Add(SharedFunctions.FormatNumberString(tAccTotal))
                ListView1.Items.Add(tLine)

                tempRow = PrintTable.NewRow()
                tempRow.Item("Account") = tempString

                tempRow.Item("Balance") = tAccTotal
                tempRow.Item("Format") = "L"
                PrintTable.Rows.Add(tempRow)
            Else
                ' The row was already added to PrintTable above; setting its Balance now changes
                ' that same row in the table.
                tLine.SubItems.Add(SharedFunctions.FormatNumberString(tAccBalance))
                tempRow.Item("Balance") = tAccBalance
            End If

        End If
        Return tAccTotal
    End Function

    ''' <summary>
    ''' Income statement over the picker range. Categories starting 5000, 6000 and 8000 are listed
    ''' with subtotals, then GROSS PROFIT, NET ORDINARY INCOME and NET INCOME. Items.Clear keeps the
    ''' columns, which the Clear in Button3_Click has already removed before this runs.
    ''' </summary>
    Private Sub ShowIncomeStatement()
        Dim tbTable As DataTable
        Dim tempString As String
        Dim i As Integer
        Dim tempArList As New ArrayList
        Dim tLine As ListViewItem

        AccountList = TAccountList.getSingletonObject

        tempArList.Add(1)
        tempString = "select Account, sum(Debit) as Debit, sum(Credit) as Credit" & _
        " from Transactions" & _
        " where TDate >= #" & Format(DateTimePicker1.Value, "yyyy\/MM\/dd") & "# and" & _
        " TDate <= #" & Format(DateTimePicker2.Value, "yyyy\/MM\/dd") & _
        "#group by Account"

        tbTable = transDB.GetTransactionTable(tempString)
        PrintTable = New DataTable
        PrintTable.Columns.Add("Account")
        PrintTable.Columns.Add("Balance", GetType(Double))
        PrintTable.Columns.Add("Format")

        ListView1.Items.Clear()
        ListView1.Columns.Add("Account", 220, HorizontalAlignment.Left)
        ListView1.Columns.Add("Balance", 180, HorizontalAlignment.Right)

        Dim tRow As DataRow
        Dim tempString2 As String
        Dim Total5000, Total6000, Total8000 As Double
        ' Only categories whose code starts with 5000, 6000 or 8000 are listed, in the order of
        ' Categorys.
        For i = 0 To AccountList.Categorys.Count - 1
            ' A category string holds a four-character code, a separator and the name;
            ' Substring(5) leaves the name, so "5000 Sales" prints as "Sales".
            If AccountList.Categorys.Item(i).substring(0, 4) = "5000" Or _
            (AccountList.Categorys.Item(i).substring(0, 4) = "6000") Or (AccountList.Categorys.Item(i).substring(0, 4) = "8000") Then

                ListView1.Items.Add(AccountList.Categorys.Item(i))
                ListView1.Items(ListView1.Items.Count - 1).Font = SharedFunctions.BoldFont

                tRow = PrintTable.NewRow
                tRow.Item("Account") = AccountList.Categorys.Item(i).substring(5)
                tRow.Item("Balance") = 0
                tRow.Item("Format") = "B"

                PrintTable.Rows.Add(tRow)

                Dim j As Integer
                Dim tempDouble As Double
                For j = 0 To AccountList.Headers.Count - 1 Step 2

                    ' Headers belong to a category when their Category string matches it exactly;
                    ' each header's returned total goes into its category's sum.
                    If AccountList.Headers(j).Category = AccountList.Categorys.Item(i) Then
                        tempDouble = AddAccountBalancetoListview(AccountList.Headers(j).headernode, 1, tbTable, 0)
                        If AccountList.Categorys.Item(i).substring(0, 4) = "5000" Then
                            Total5000 = Total5000 + tempDouble
                        ElseIf AccountList.Categorys.Item(i).substring(0, 4) = "6000" Then
                            Total6000 = Total6000 + tempDouble
                        ElseIf AccountList.Categorys.Item(i).substring(0, 4) = "8000" Then
                            Total8000 = Total8000 + tempDouble
                        End If
                    End If
                Next
                AddLine(tempArList)

                tLine = New ListViewItem
                tLine.Text = AccountList.Categorys.Item(i) & " TOTAL"
                tempString = AccountList.Categorys.Item(i).substring(5) & " TOTAL"

                Dim AccTotal As Double
                If AccountList.Categorys.Item(i).substring(0, 4) = "5000" Then
                    AccTotal = Total5000
                ElseIf AccountList.Categorys.Item(i).substring(0, 4) = "6000" Then
                    AccTotal = Total6000
                Else
                    AccTotal = Total8000
                End If
                tLine.Font = BoldFont
                tLine.SubItems.Add(FormatNumber(AccTotal, 2, TriState.True, TriState.False, TriState.True))
                ListView1.Items.Add(tLine)

                tRow = PrintTable.NewRow

                tRow.Item("Account") = tempString
                tRow.Item("Balance") = AccTotal
                tRow.Item("Format") = "BL"

                PrintTable.Rows.Add(tRow)

                ListView1.Items.Add("")

                tRow = PrintTable.NewRow
                tRow.Item("Account") = ""
                tRow.Item("Balance") = 0
                tRow.Item("Format") = "E"

                PrintTable.Rows.Add(tRow)

                ' GROSS PROFIT goes right after a category whose next category is 8000, as 5000
                ' total minus 6000 total, so 10,000 and 4,000 give 6,000. It reads the next
                ' category, so a listed non-8000 category must not be the last one.
                If AccountList.Categorys.Item(i).substring(0, 4) <> "8000" Then
                    If AccountList.Categorys.Item(i + 1).substring(0, 4) = "8000" Then
                        AddLine(tempArList)

                        tLine = New ListViewItem
                        tLine.Font = BoldFont
                        tLine.Text = "GROSS PROFIT"
                        tLine.SubItems.Add(FormatNumber(Total5000 - Total6000, 2, TriState.True, TriState.False, TriState.True))
                        ListView1.Items.Add(tLine)

                        tRow = PrintTable.NewRow
                        tRow.Item("Account") = tLine.Text

                        tRow.Item("Balance") = Total5000 - Total6000
                        tRow.Item("Format") = "BL"
                        PrintTable.Rows.Add(tRow)

                        ListView1.Items.Add("")
                        tRow = PrintTable.NewRow
                        tRow.Item("Account") = ""
                        tRow.Item("Balance") = 0
                        tRow.Item("Format") = "E"

                        PrintTable.Rows.Add(tRow)
                    End If
                End If

            End If

        Next
        ' NET ORDINARY INCOME takes off the 8000 total too: 10,000 - 4,000 - 1,500 = 4,500.
        AddLine(tempArList)
        tLine = New ListViewItem
        tLine.Font = BoldFont
        tLine.Text = "NET ORDINARY INCOME"
        tLine.SubItems.Add(FormatNumber(Total5000 - Total6000 - Total8000, 2, TriState.True, TriState.False, TriState.True))
        ListView1.Items.Add(tLine)

        tRow = PrintTable.NewRow
        tRow.Item("Account") = tLine.Text
        tRow.Item("Balance") = Total5000 - Total6000 - Total8000
        tRow.Item("Format") = "BL"
        PrintTable.Rows.Add(tRow)

        ' This spacer row is written to PrintTable only; the list gets an underline here instead
        ' of a blank line.
        tRow = PrintTable.NewRow
        tRow.Item("Account") = ""
        tRow.Item("Balance") = 0
        tRow.Item("Format") = "E"

        PrintTable.Rows.Add(tRow)

        AddLine(tempArList)

        ' NET INCOME copies the NET ORDINARY INCOME line, so both show the same figure. In
        ' PrintTable only its format code differs. A Clone of the line would lose its figure
        ' under Mono, so the copy is built anew.
        tLine = New ListViewItem(New String() {"NET INCOME", tLine.SubItems(1).Text})
        tLine.Font = BoldFont
        ListView1.Items.Add(tLine)

        tRow = PrintTable.NewRow
        tRow.Item("Account") = tLine.Text
        tRow.Item("Balance") = Total5000 - Total6000 - Total8000
        tRow.Item("Format") = "BD"

        PrintTable.Rows.Add(tRow)

    End Sub

    ''' <summary>
    ''' Profit up to DateTimePicker1, the balance sheet date, from the start of the books. Rows are
    ''' grouped by the first digit of the account. Income (5) is credit minus debit, while 6 and 8
    ''' are debit minus credit. For example, 5 at 12,000 credit and 500 debit, 6 at 7,000 debit and
    ''' 8 at 1,000 debit and 200 credit give 11,500 - 7,000 - 800 = 3,700. With no rows the result
    ''' is 0.
    ''' </summary>
    Private Function GetRetainedEarning() As Double
        Dim TempTable As DataTable
        Dim tempString As String
        Dim i As Integer
        Dim credit, debit, CategoryTotal, IncomeTotal, ExpenseTotal As Double


        tempString = "select Left(Account, 1) as Account, iif(isnull(sum(Debit)),0,sum(Debit)) as Debit, iif(isnull(sum(Credit)),0,sum(Credit)) as Credit" & _
        " from Transactions" & _
        " where TDate <= #" & Format(DateTimePicker1.Value, "yyyy\/MM\/dd") & "# and" & _
        " (Account LIKE '5%' or Account LIKE '6%' or Account LIKE '8%')" & _
        " group by Left(Account, 1)"

        TempTable = transDB.GetTransactionTable(tempString)

        For i = 0 To TempTable.Rows.Count - 1
            debit = TempTable.Rows(i).Item("Debit")
            credit = TempTable.Rows(i).Item("Credit")

            If TempTable.Rows(i).Item("Account") = "5" Then
                IncomeTotal = credit - debit
            ElseIf TempTable.Rows(i).Item("Account") = "6" Then
                ExpenseTotal = debit - credit
            ElseIf TempTable.Rows(i).Item("Account") = "8" Then
                CategoryTotal = debit - credit
            End If
        Next


        Return IncomeTotal - ExpenseTotal - CategoryTotal

    End Function

    ''' <summary>
    ''' Balance sheet as of DateTimePicker1, summing every transaction up to that date. Categories
    ''' starting 1000, 2000 and 3000 are listed with subtotals, followed by liabilities plus equity.
    ''' </summary>
    Private Sub ShowBalanceSheet()
        Dim TempTable As DataTable
        Dim tempString, RetainedEarning As String
        Dim i As Integer
        Dim tempArList As New ArrayList
        Dim tempLine As ListViewItem
        Dim tempRow As DataRow

        AccountList = TAccountList.getSingletonObject

        tempArList.Add(1)

        ' The Double goes into a String variable here and is turned back with CDbl when it is
        ' passed on.
        RetainedEarning = GetRetainedEarning()

        tempString = "select Account, sum(Debit) as Debit, sum(Credit) as Credit" & _
        " from Transactions" & _
        " where TDate <= #" & Format(DateTimePicker1.Value, "yyyy\/MM\/dd") & _
        "#group by Account"
        TempTable = transDB.GetTransactionTable(tempString)
        PrintTable = New DataTable
        PrintTable.Columns.Add("Account")
        PrintTable.Columns.Add("Balance", GetType(Double))
        PrintTable.Columns.Add("Format")

        Dim tempTotal, TOTAL1000, TOTAL2000, TotalEquity As Double
        Dim tempFormat As String
        Dim AccTotalTable As New ArrayList

        ListView1.Items.Clear()
        ListView1.Columns.Add("Account", 220, HorizontalAlignment.Left)
        ListView1.Columns.Add("Balance", 180, HorizontalAlignment.Right)

        For i = 0 To AccountList.Categorys.Count - 1
            If AccountList.Categorys.Item(i).substring(0, 4) = "1000" Or _
            (AccountList.Categorys.Item(i).substring(0, 4) = "2000") Or (AccountList.Categorys.Item(i).substring(0, 4) = "3000") Then
                ListView1.Items.Add(AccountList.Categorys.Item(i))
                ListView1.Items(ListView1.Items.Count - 1).Font = SharedFunctions.BoldFont

                tempRow = PrintTable.NewRow
                tempRow.Item("Account") = AccountList.Categorys.Item(i).substring(5)
                tempRow.Item("Balance") = 0
                tempRow.Item("Format") = "B"

                PrintTable.Rows.Add(tempRow)

                Dim j As Integer
                Dim tempDouble As Double
                For j = 0 To AccountList.Headers.Count - 1 Step 2

                    If AccountList.Headers(j).Category = AccountList.Categorys.Item(i) Then
                        ' The same retained earnings figure goes to every header, but only account
                        ' 3100 uses it, so equity includes the period's profit.
                        tempDouble = AddAccountBalancetoListview(AccountList.Headers(j).headernode, 1, TempTable, CDbl(RetainedEarning))
                        If AccountList.Categorys.Item(i).substring(0, 4) = "1000" Then
                            TOTAL1000 = TOTAL1000 + tempDouble
                        ElseIf AccountList.Categorys.Item(i).substring(0, 4) = "2000" Then
                            TOTAL2000 = TOTAL2000 + tempDouble
                        ElseIf AccountList.Categorys.Item(i).substring(0, 4) = "3000" Then
                            TotalEquity = TotalEquity + tempDouble
                        End If
                    End If
                Next
                AddLine(tempArList)

                tempLine = New ListViewItem
                tempLine.Text = AccountList.Categorys.Item(i) & " TOTAL"
                tempString = AccountList.Categorys.Item(i).substring(5) & " TOTAL"

                ' The 1000 subtotal prints with "BD", the other two with "BL".
                tempFormat = "BL"
                If AccountList.Categorys.Item(i).substring(0, 4) = "1000" Then
                    tempTotal = TOTAL1000
                    tempFormat = "BD"
                ElseIf AccountList.Categorys.Item(i).substring(0, 4) = "2000" Then
                    tempTotal = TOTAL2000
                Else
                    tempTotal = TotalEquity
                End If

                tempLine.Font = BoldFont
                tempLine.SubItems.Add(FormatNumber(tempTotal, 2, TriState.True, TriState.False, TriState.True))
                ListView1.Items.Add(tempLine)

                tempRow = PrintTable.NewRow
                tempRow.Item("Account") = tempString

                tempRow.Item("Balance") = tempTotal
                tempRow.Item("Format") = tempFormat
                PrintTable.Rows.Add(tempRow)

                ListView1.Items.Add("")
                tempRow = PrintTable.NewRow
                tempRow.Item("Account") = ""
                tempRow.Item("Balance") = 0
                tempRow.Item("Format") = "E"

                PrintTable.Rows.Add(tempRow)
            End If
        Next

        AddLine(tempArList)

        tempLine = New ListViewItem
        tempLine.Font = BoldFont
        tempLine.Text = "TOTAL LIABILITIES & EQUITY"
        ' Liabilities plus equity, for example 20,000 + 30,000 = 50,000, shown to set against the
        ' 1000 total.
        tempLine.SubItems.Add(FormatNumber(TOTAL2000 + TotalEquity, 2, TriState.True, TriState.False, TriState.True))
        ListView1.Items.Add(tempLine)

        tempRow = PrintTable.NewRow
        tempRow.Item("Account") = tempLine.Text
        tempRow.Item("Balance") = TOTAL2000 + TotalEquity
        tempRow.Item("Format") = "BD"

        PrintTable.Rows.Add(tempRow)

    End Sub

    ''' <summary>
    ''' One line per audit record. Consecutive rows with the same AuditTrailNo collapse into the
    ''' first, which sets the text and the Deleted or Modified status. AuditNo starts at 0, so a
    ''' first row numbered 0 is skipped.
    ''' </summary>
    Private Sub ShowAuditTrail()
        Dim TempTable As DataTable
        Dim tempString As String
        Dim i, AuditNo As Integer
        Dim tempLine As ListViewItem
        Dim tempTrans As String
        Dim tempRow As DataRow

        TempTable = New DataTable

        tempString = "select * from AuditTrail"
        TempTable = transDB.GetAuditTrailTable(tempString)

        PrintTable = New DataTable

        PrintTable.Columns.Add("Transaction")
        PrintTable.Columns.Add("Status")

        ListView1.Clear()
        ListView1.Columns.Add("Transaction", 220, HorizontalAlignment.Left)
        ListView1.Columns.Add("Status", 100, HorizontalAlignment.Left)

        For i = 0 To TempTable.Rows.Count - 1
            With TempTable.Rows.Item(i)
                If Not AuditNo = .Item("AuditTrailNo") Then

                    ' The entry type comes from the EntryWindow letter, using the same letters as
                    ' the journal tags.
                    If .Item("EntryWindow").ToString = "I" Then
                        tempTrans = "Incoming Funds Entry #" & .Item("TransNo")
                    ElseIf .Item("EntryWindow").ToString = "O" Then
                        tempTrans = "Outgoing Funds Entry #" & .Item("TransNo")
                    ElseIf .Item("EntryWindow").ToString = "A" Then
                        tempTrans = "Transfers Entry #" & .Item("TransNo")
                    ElseIf .Item("EntryWindow").ToString = "G" Then
                        tempTrans = "General Journal Entry #" & .Item("TransNo")
                    End If
                    tempRow = PrintTable.NewRow
                    tempRow.Item("Transaction") = tempTrans
                    tempLine = New ListViewItem(tempTrans)
                    If .Item("Deleted").ToString = "Yes" Then
                        tempLine.SubItems.Add("Deleted")
                        tempRow.Item("Status") = "Deleted"
                    Else
                        tempLine.SubItems.Add("Modified")
                        tempRow.Item("Status") = "Modified"
                    End If
                    PrintTable.Rows.Add(tempRow)

                    ' The AuditTrailNo in the Tag is what the double-click handler passes to
                    ' ShowAuditTrailDetail.
                    tempLine.Tag = .Item("AuditTrailNo")
                    ListView1.Items.Add(tempLine)
                    AuditNo = .Item("AuditTrailNo")
                End If
            End With
        Next

    End Sub

    ''' <summary>
    ''' Detail of one audit record. Rows flagged "O" are the original entry and the rest follow
    ''' under an "After Modification" heading. PrintTable is a copy of the rows with a Group column
    ''' naming each row's section.
    ''' </summary>
    Private Sub ShowAuditTrailDetail(ByVal auditNo As Integer, ByVal name As String)
        Dim TempTable As DataTable
        Dim tempString As String
        Dim i As Integer
        Dim tempLine As ListViewItem
        Dim tempString2 As String
        Dim tempRow As DataRow

        TempTable = New DataTable
        tempString = "select * from AuditTrail where AuditTrailNo = " & auditNo
        TempTable = transDB.GetAuditTrailTable(tempString)
        PrintTable = TempTable.Copy

        PrintTable.Columns.Add("Group")

        ListView1.Clear()
        ListView1.Columns.Add("Account", 300, HorizontalAlignment.Left)
        ListView1.Columns.Add("Date", 100, HorizontalAlignment.Left)
        ListView1.Columns.Add("Debit", 100, HorizontalAlignment.Right)
        ListView1.Columns.Add("Credit", 100, HorizontalAlignment.Right)
        ListView1.Columns.Add("Memo", 240, HorizontalAlignment.Left)

        tempLine = New ListViewItem(name & " Original Entry:")
        tempLine.Font = BoldFont

        ListView1.Items.Add(tempLine)

        For i = 0 To TempTable.Rows.Count - 1
            With TempTable.Rows.Item(i)
                ' PrintTable was copied from TempTable, so row i in both is the same record.
                tempRow = PrintTable.Rows.Item(i)

                If .Item("OriginalFlag") = "O" Then
                    tempRow.Item("Group") = name & " Original Entry"
                Else
                    tempRow.Item("Group") = name & " After Modification"
                End If

                ' The "After Modification" heading goes in once, where a "C" row follows an "O"
                ' row.
                If i > 0 Then
                    If .Item("OriginalFlag") = "C" Then
                        If TempTable.Rows.Item(i - 1).Item("OriginalFlag") = "O" Then
                            ListView1.Items.Add("")
                            tempLine = New ListViewItem(name & " After Modification:")
                            tempLine.Font = BoldFont
                            ListView1.Items.Add(tempLine)
                        End If
                    End If
                End If
                tempLine = New ListViewItem(Space(4) & .Item("Account").ToString)
                tempLine.SubItems.Add(Format(.Item("TDate"), "dd/MM/yyyy"))
                tempString = .Item("Debit").ToString
                ' An empty or zero amount shows as a blank cell, so each line shows only its debit
                ' or its credit.
                If Not tempString = "" And Not Val(tempString) = 0 Then
                    tempString = SharedFunctions.FormatNumberString(tempString)
                Else
                    tempString = ""
                End If
                tempLine.SubItems.Add(tempString)
                tempString = .Item("Credit").ToString
                If Not tempString = "" And Not Val(tempString) = 0 Then
                    tempString = SharedFunctions.FormatNumberString(tempString)
                Else
                    tempString = ""
                End If
                tempLine.SubItems.Add(tempString)
                tempLine.SubItems.Add(.Item("TMemo").ToString)
                ListView1.Items.Add(tempLine)
            End With
        Next i
        ' Checks the last row: a deleted record gets an "After Modification" section with a single
        ' "Deleted" line, in the list and in PrintTable. With no rows tempRow is Nothing and this
        ' check cannot run.
        If tempRow.Item("Deleted").ToString = "Yes" Then
            ListView1.Items.Add("")
            tempLine = New ListViewItem(name & " After Modification:")
            tempLine.Font = BoldFont
            ListView1.Items.Add(tempLine)
            ListView1.Items.Add(Space(4) & "Deleted")
            tempRow = PrintTable.NewRow
            tempRow.Item("Account") = "Deleted"
            tempRow.Item("Group") = name & " After Modification"
            PrintTable.Rows.Add(tempRow)
        End If
    End Sub

    ''' <summary>
    ''' Closed and Disposed both remove the form; the Contains test turns whichever runs second into
    ''' a no-op.
    ''' </summary>
    Private Sub ReportFrm_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        If OpenedForms.Contains(Me) Then
            OpenedForms.Remove(Me)
        End If
    End Sub

    Private Sub ReportFrm_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        If OpenedForms.Contains(Me) Then
            OpenedForms.Remove(Me)
        End If
    End Sub

    ''' <summary>
    ''' Geometry is saved only in the normal state, so a minimized or maximized size is never
    ''' stored.
    ''' </summary>
    Private Sub ReportFrm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If WindowState = FormWindowState.Normal Then
            LastLocation = Me.Location
            LastSize = Me.Size
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' A save elsewhere sets NeedRefresh, and the report reloads, as Refresh does, once it is the
    ''' active window again. Mono raises no Activated for a child that was only brought to the
    ''' front before, but gives it the focus.
    ''' </summary>
    Private Sub ReportFrm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated, MyBase.GotFocus
        If NeedRefresh Then Button3_Click(sender, e)
    End Sub

End Class
