Imports Xunit

Public Class RuleTests

    <Fact>
    Public Sub SaveRefusesAnUnbalancedEntryAndLinesMissingAccountOrAmount()
        App.NewCompany("Checks")
        Ui.Run(Sub()
                   App.Main.Button1_Click(Nothing, Nothing)
                   Dim f As IncomingFrm = IncomingFrm.getSingletonObject
                   Entry.AddLine(f.ListView2, "1100", "1101 Cash", "10.01")
                   f.Button7.PerformClick()
                   Assert.Equal("Balance should be zero before saving!", Ui.Messages.Last)

                   Dim noAmount As Integer = Entry.AddLine(f.ListView2, "1100", "1102 Bank")
                   Dim noAccount As Integer = Entry.AddLine(f.ListView1, "5100", "")
                   Assert.Equal("10.01", f.ListView1.GetCell(noAccount, 1))
                   f.Button7.PerformClick()
                   Assert.Equal("Account Name and Debit/Credit should be entered for each line, before it can be saved!", Ui.Messages.Last)
                   Assert.Equal(SharedFunctions.HighLightBackColor, f.ListView2.Items(noAmount).BackColor)
                   Assert.Equal(SharedFunctions.HighLightBackColor, f.ListView1.Items(noAccount).BackColor)
                   Assert.Empty(Entry.Lines("I", 1))
                   Ui.Reply(DialogResult.No)
                   f.Button1.PerformClick()
               End Sub)
    End Sub

    <Fact>
    Public Sub ModifyingASavedEntryWritesItsOriginalAndChangedLinesUnderOneAuditNumber()
        App.NewCompany("Audit")
        Ui.Run(Sub()
                   App.Main.AssetTrans_Click(Nothing, Nothing)
                   Dim f As AssetTransferFrm = AssetTransferFrm.getSingletonObject
                   Entry.AddLine(f.ListView2, "1100", "1102 Bank", "50.50", "Float")
                   Entry.AddLine(f.ListView1, "1100", "1101 Cash", "50.50")
                   f.Button7.PerformClick()
                   Dim audit As New AccessDB
                   Assert.Equal(0, audit.GetAuditTrailTable("select * from AuditTrail").Rows.Count)

                   f.Button5.PerformClick()
                   Entry.Type(f.ListView2, 1, 1, "60.75")
                   Entry.Type(f.ListView1, 1, 1, "60.75")
                   f.Button7.PerformClick()
                   Dim rows As String() = audit.GetAuditTrailTable("select * from AuditTrail order by SN").Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", CStr(r("AuditTrailNo")), r("OriginalFlag"), r("TransNo"), r("Account"), r("Debit"), r("Credit"), r("TMemo"), r("Deleted"))).ToArray()
                   Assert.Equal({"1 O 1 1102 Bank  50.5 Float ", "1 O 1 1101 Cash 50.5   ",
                                 "1 C 1 1102 Bank  60.75 Float ", "1 C 1 1101 Cash 60.75   "}, rows)
               End Sub)
    End Sub

    <Theory>
    <InlineData("", "D", "", True, Nothing)>
    <InlineData("", "I", "", False, "Invalid number entered!")>
    <InlineData("12a", "D", "", False, "Invalid number entered!")>
    <InlineData("9999999999.99", "D", "", True, Nothing)>
    <InlineData("10000000000", "D", "", False, "The value is out of range.")>
    <InlineData("-10000000000", "D", "", False, "The value is out of range.")>
    <InlineData("20,000,000,000", "D", "", False, "The value is out of range.")>
    <InlineData("12.5", "I", "Account #", False, "The number in Account # is invalid!")>
    <InlineData("125", "I", "Account #", True, Nothing)>
    Public Sub CheckTextboxNumberKeepsToItsTypeAndRange(ByVal num As String, ByVal type As String, ByVal box As String, ByVal valid As Boolean, ByVal message As String)
        Ui.Run(Sub()
                   Ui.Messages.Clear()
                   Assert.Equal(valid, SharedFunctions.CheckTextboxNumber(num, type, box))
                   Assert.Equal(If(message Is Nothing, New String() {}, {message}), Ui.Messages.ToArray())
               End Sub)
    End Sub

    <Fact>
    Public Sub FormatCompanyNameDropsOnlyCharactersFileNamesForbid()
        Ui.Run(Sub()
                   Assert.Equal("ABCDEFGHIJ", SharedFunctions.FormatCompanyName("A\B/C:D*E?F""G<H>I|J"))
                   Assert.Equal("Joe's Shop & Co. (2)", SharedFunctions.FormatCompanyName("Joe's Shop & Co. (2)"))
               End Sub)
    End Sub

    ''' <summary>
    ''' The trial balance's query: its range ends on the last day, its sums keep cents after a
    ''' group that sums to a whole number, and its account filter is Left(Account,4) IN (...).
    ''' </summary>
    <Fact>
    Public Sub ReportSqlIncludesTheLastDayKeepsCentsAndFiltersAccounts()
        App.NewCompany("Reports")
        Ui.Run(Sub()
                   Dim db As New AccessDB
                   Dim table As DataTable = db.GetTransactionTable("select * from Transactions")
                   For Each line In {({"2024/01/01", "1101 Cash", "3"}), ({"2024/01/31", "1102 Bank", "12.5"}),
                                     ({"2024/01/10", "1102 Bank", "0.25"}), ({"2024/02/01", "1102 Bank", "100"}),
                                     ({"2024/01/10", "5101 Sales", "15.75"})}
                       Dim row As DataRow = table.NewRow
                       table.Rows.Add(row)
                       row("TDate") = "#" & line(0) & "#"
                       row("Account") = line(1)
                       row("Debit") = CDbl(line(2))
                       row("TransNo") = 1
                       row("EntryWindow") = "G"
                       row("HeaderNumber") = ""
                       row("PagePosition") = "F1"
                   Next
                   db.UpdateTransactionDB()

                   Dim sums As DataTable = db.GetTransactionTable("select Account, sum(Debit) as Debit, sum(Credit) as Credit from Transactions" &
                       " where TDate >= #" & Format(New Date(2024, 1, 1), "yyyy/MM/dd") & "# and TDate <= #" & Format(New Date(2024, 1, 31), "yyyy/MM/dd") & "#" &
                       " and (Left(Account,4) IN ('1101', '1102')) Group by Account")
                   Assert.Equal({"1101 Cash 3", "1102 Bank 12.75"}, sums.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Account")) & " " & r("Debit")).ToArray())
               End Sub)
    End Sub

End Class
