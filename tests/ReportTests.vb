Imports Xunit

''' <summary>
''' The reports and Find on one small set of books (see Books.Open): amounts with cents, and the
''' last entry on the fiscal year end, the last day of every default range.
''' </summary>
Public Class ReportTests

    <Fact>
    Public Sub GeneralJournalListsEveryEntryToTheLastDayAndOpensTheEntry()
        Books.Open("Journal Books")
        Ui.Run(Sub()
                   Dim report = Books.Report(App.Main.MenuItem7)
                   Dim y As String = "/" & Today.Year
                   Assert.Equal({"1102 Bank|10/01" & y & "|500.10||Sale", "5101 Sales|10/01" & y & "||500.10|Sale", "",
                                 "1101 Cash|15/06" & y & "|100.20||Withdraw", "1102 Bank|15/06" & y & "||100.20|Withdraw", "",
                                 "8101 Rent|31/12" & y & "|200.05||Rent", "1102 Bank|31/12" & y & "||200.05|Rent", "||||",
                                 "Total||800.35|800.35"}, Books.Rows(report))
                   Books.DrillDown(report, 6)
                   Dim journal = GeneralJournalFrm.getSingletonObject()
                   Assert.Equal("2", journal.Label8.Text)
                   Assert.Equal("8101 Rent", journal.ListView1.Items(0).Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub GeneralLedgerShowsOnlyTheSelectedAccountsAndOpensTheEntry()
        Books.Open("Ledger Books")
        Ui.Run(Sub()
                   Dim report = Books.Report(App.Main.MenuItem21)
                   Ui.Expect(Of AccountSelectionFrm)(Sub(f)
                                                         f.ListView1.Items(0).Checked = False
                                                         f.ListView1.Items.Cast(Of ListViewItem).First(Function(i) i.Text.Trim = "1100 Current Assets").Checked = True
                                                         f.Button1.PerformClick()
                                                     End Sub)
                   report.Button5.PerformClick()
                   Dim rows = Books.Rows(report)
                   Assert.Equal("1101 Cash||||0.00", rows(0))
                   Assert.Equal("1102 Bank Total||500.10|300.25|199.85", rows.Last())
                   Assert.DoesNotContain(rows, Function(r) r.StartsWith("5101") OrElse r.StartsWith("8101"))
                   Books.DrillDown(report, rows.IndexOf("1102 Bank|10/01/" & Today.Year & "|500.10||500.10"))
                   Assert.Equal("1", GeneralJournalFrm.getSingletonObject().Label8.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub GeneralLedgerShowsAnAccountWithNoLinesAndNoBalanceOnlyWithInactiveAccounts()
        Books.Open("Inactive Books")
        Ui.Run(Sub()
                   Dim report = Books.Report(App.Main.MenuItem21)
                   For Each show As Boolean In {False, True}
                       Ui.Expect(Of AccountSelectionFrm)(Sub(f)
                                                             f.CheckBox1.Checked = show
                                                             f.Button1.PerformClick()
                                                         End Sub)
                       report.Button5.PerformClick()
                       Assert.Equal(show, Books.Rows(report).Any(Function(r) r.StartsWith("2201 GST")))
                       Assert.Contains(Books.Rows(report), Function(r) r.StartsWith("1102 Bank Total"))
                   Next
               End Sub)
    End Sub

    <Fact>
    Public Sub TrialBalanceSumsEachAccountAndOpensItsLedger()
        Books.Open("Trial Books")
        Ui.Run(Sub()
                   Dim report = Books.Report(App.Main.MenuItem32)
                   Assert.Equal({"1101 Cash|100.20|", "1102 Bank|500.10|300.25", "5101 Sales||500.10", "8101 Rent|200.05|", "||",
                                 "Total|800.35|800.35"}, Books.Rows(report))
                   Dim ledger = Books.DrillDown(report, 1)
                   Assert.Equal("Report - General Ledger", ledger.Text)
                   Assert.Equal("1102 Bank Total||500.10|300.25|199.85", Books.Rows(ledger).Last())
                   Books.InHungarian(Sub() Assert.Equal("Total|800,35|800,35", Books.Rows(Books.Report(App.Main.MenuItem32)).Last()))
               End Sub)
    End Sub

    <Fact>
    Public Sub AnOpenReportAndTheChartReloadWhenActivatedAfterASave()
        Books.Open("Refresh Books")
        Ui.Run(Sub()
                   Dim report = Books.Report(App.Main.MenuItem32)
                   Dim chart = Drive.OpenChart()
                   Drive.Post(New Date(Today.Year, 3, 1), "1101 Cash", "5101 Sales", "20.10", "More")
                   Drive.Raise(report, "OnActivated")
                   Assert.Equal("Total|820.45|820.45", Books.Rows(report).Last())
                   Drive.Raise(chart, "OnActivated")
                   Assert.Equal("120.30", chart.ListView1.Items.Cast(Of ListViewItem).First(Function(i) i.Text.Trim = "1101 Cash").SubItems(1).Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub IncomeStatementGivesNetIncomeAndOpensAnAccountsLedger()
        Books.Open("Income Books")
        Ui.Run(Sub()
                   Dim report = Books.Report(App.Main.MenuItem33)
                   Dim rows = Books.Rows(report)
                   Assert.Contains("5101 Sales|500.10", rows)
                   Assert.Contains("GROSS PROFIT|500.10", rows)
                   Assert.Contains("8000 EXPENSES TOTAL|200.05", rows)
                   Assert.Equal("NET INCOME|300.05", rows.Last())
                   Dim ledger = Books.DrillDown(report, rows.IndexOf("5101 Sales|500.10"))
                   Assert.Equal("5101 Sales Total|||500.10|500.10", Books.Rows(ledger).Last())
               End Sub)
    End Sub

    <Fact>
    Public Sub BalanceSheetAddsRetainedEarningToEquityAndOpensAnAccountsLedger()
        Books.Open("Balance Books")
        Ui.Run(Sub()
                   Dim report = Books.Report(App.Main.MenuItem34)
                   Dim rows = Books.Rows(report)
                   Assert.Contains("1000 ASSETS TOTAL|300.05", rows)
                   Assert.Contains("3101 Retained Earning (Deficit)|300.05", rows)
                   Assert.Equal("TOTAL LIABILITIES & EQUITY|300.05", rows.Last())
                   Dim ledger = Books.DrillDown(report, rows.IndexOf("1102 Bank|199.85"))
                   Assert.Equal(New Date(Today.Year, 1, 10), ledger.DateTimePicker1.Value.Date)
                   Assert.Equal("1102 Bank Total||500.10|300.25|199.85", Books.Rows(ledger).Last())
               End Sub)
    End Sub

    <Fact>
    Public Sub ModifiedAndDeletedEntriesAreListedWithTheirOriginalAndChangedLines()
        Books.Open("Audit Books")
        Ui.Run(Sub()
                   Dim journal = GeneralJournalFrm.getSingletonObject()
                   journal.OpenPage("3")
                   journal.ListView1.SetCell(0, 1, "150.00")
                   journal.ListView1.SetCell(1, 2, "150.00")
                   journal.Button7.PerformClick()
                   journal.OpenPage("1")
                   journal.DeleteTransaction()
                   Dim report = Books.Report(App.Main.MenuItem31)
                   Assert.Equal({"General Journal Entry #3|Modified", "General Journal Entry #1|Deleted"}, Books.Rows(report))
                   Dim detail = Books.DrillDown(report, 0)
                   Dim y As String = "/" & Today.Year
                   Assert.Equal({"General Journal Entry #3 Original Entry:",
                                 "1101 Cash|15/06" & y & "|100.20||Withdraw", "1102 Bank|15/06" & y & "||100.20|Withdraw", "",
                                 "General Journal Entry #3 After Modification:",
                                 "1101 Cash|15/06" & y & "|150.00||Withdraw", "1102 Bank|15/06" & y & "||150.00|Withdraw"}, Books.Rows(detail))
               End Sub)
    End Sub

    <Fact>
    Public Sub FindMatchesAccountAmountOrMemoAndSaysWhenNothingMatches()
        Books.Open("Find Books")
        Ui.Run(Sub()
                   App.Main.Search_Click()
                   Dim find = App.Main.SearchMDIChild
                   Dim search = Function(account As String, amount As String, memo As String)
                                    find.Button3.PerformClick()
                                    find.ComboBox1.Text = account
                                    find.TextBox1.Text = amount
                                    find.TextBox3.Text = memo
                                    find.Button1.PerformClick()
                                    Return find.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text.Trim & " " & i.Tag.ToString).ToArray()
                                End Function
                   Assert.Equal({"1102 Bank G1", "1102 Bank G3", "1102 Bank G2"}, search("1102 Bank", "", ""))
                   Assert.Equal({"8101 Rent G2", "1102 Bank G2"}, search("", "200.05", ""))
                   Assert.Equal({"1101 Cash G3", "1102 Bank G3"}, search("", "", "withdraw"))
                   Books.InHungarian(Sub() Assert.Equal({"8101 Rent G2", "1102 Bank G2"}, search("", "200,05", "")))
                   Ui.Messages.Clear()
                   Assert.Empty(search("5101 Sales", "", "Rent"))
                   Assert.Equal({"No transaction found."}, Ui.Messages)
                   search("", "", "Sale")
                   find.ListView1.Items(0).Selected = True
                   Drive.Raise(find.ListView1, "OnDoubleClick")
                   Assert.Equal("1", GeneralJournalFrm.getSingletonObject().Label8.Text)
               End Sub)
    End Sub

End Class

''' <summary>
''' A new company with accounts 5101 Sales and 8101 Rent and three general journal entries:
''' G1 Bank 500.10 from Sales on 10 January, G2 Rent 200.05 from Bank on 31 December (the fiscal
''' year end), G3 Cash 100.20 from Bank on 15 June.
''' </summary>
Friend Module Books
    Sub Open(ByVal name As String)
        App.NewCompany(name)
        Ui.Run(Sub()
                   Drive.AddAccount("5100", "5101", "Sales")
                   Drive.AddAccount("8100", "8101", "Rent")
                   Drive.Post(New Date(Today.Year, 1, 10), "1102 Bank", "5101 Sales", "500.10", "Sale")
                   Drive.Post(New Date(Today.Year, 12, 31), "8101 Rent", "1102 Bank", "200.05", "Rent")
                   Drive.Post(New Date(Today.Year, 6, 15), "1101 Cash", "1102 Bank", "100.20", "Withdraw")
               End Sub)
    End Sub

    ''' <summary>
    ''' Runs a Reports menu item and returns the report window it shows.
    ''' </summary>
    Function Report(ByVal item As MenuItem) As ReportFrm
        item.PerformClick()
        Return ReportFrm.GetOpenedForm().Cast(Of ReportFrm).Last()
    End Function

    ''' <summary>
    ''' Each row as its trimmed cells joined by "|".
    ''' </summary>
    Function Rows(ByVal report As ReportFrm) As List(Of String)
        Return report.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(c) c.Text.Trim))).ToList()
    End Function

    ''' <summary>
    ''' Double-clicks a row and returns the report window in front afterwards.
    ''' </summary>
    Function DrillDown(ByVal report As ReportFrm, ByVal row As Integer) As ReportFrm
        report.ListView1.SelectedItems.Clear()
        report.ListView1.Items(row).Selected = True
        Drive.Raise(report.ListView1, "OnDoubleClick")
        Return ReportFrm.GetOpenedForm().Cast(Of ReportFrm).Last()
    End Function

    ''' <summary>
    ''' Runs body in a culture with a decimal comma and ". " between the parts of a date.
    ''' </summary>
    Sub InHungarian(ByVal body As Action)
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("hu-HU")
        Try
            body()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub
End Module
