Imports System.Reflection
Imports Xunit
Imports BelnoNor.CustomGridView

''' <summary>
''' Works an entry grid as the mouse and keyboard do: a click is the grid's own OnMouseUp at the
''' cell's middle (as its JumpToNextCell sends), typing is WM_CHAR to a control's window procedure,
''' and leaving a cell hides its editor, which raises the editor's Leave as Enter or Tab does.
''' </summary>
Public Module Entry

    Public Sub Click(ByVal grid As TransactSinkGridView, ByVal row As Integer, ByVal col As Integer)
        Dim x As Integer = grid._FindX(col, grid.Columns) + grid.Columns(col).Width \ 2
        GetType(TransactSinkGridView).GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, New Object() {New MouseEventArgs(MouseButtons.Left, 1, x, grid.Items(row).Bounds.Top + 2, 0)})
    End Sub

    Public Sub Keys(ByVal box As Control, ByVal text As String)
        Dim proc As MethodInfo = box.GetType().GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance)
        For Each c As Char In text
            proc.Invoke(box, New Object() {Message.Create(box.Handle, &H102, New IntPtr(AscW(c)), IntPtr.Zero)})
        Next
    End Sub

    Public Sub Type(ByVal grid As TransactSinkGridView, ByVal row As Integer, ByVal col As Integer, ByVal text As String)
        Click(grid, row, col)
        Dim editor As Control = If(grid.cbCombobox.Visible, CType(grid.cbCombobox, Control), grid.cbTextbox)
        editor.Text = text
        editor.Visible = False
    End Sub

    ''' <summary>
    ''' Clicks the "Create new..." row of the section whose header starts with section (the last
    ''' one in the general journal), then types cells from the account on; Nothing skips a cell.
    ''' Returns the new line's row.
    ''' </summary>
    Public Function AddLine(ByVal grid As TransactSinkGridView, ByVal section As String, ByVal ParamArray cells() As String) As Integer
        Dim row As Integer = grid.Items.Count - 1
        If section IsNot Nothing Then
            row = Enumerable.Range(0, grid.Items.Count).First(Function(i) grid.Items(i).Text.StartsWith(section))
            Do Until CStr(grid.Items(row).Tag) = "N"
                row += 1
            Loop
        End If
        Click(grid, row, 0)
        grid.cbCombobox.Text = cells(0)
        grid.cbCombobox.Visible = False
        For col As Integer = 1 To cells.Length - 1
            If cells(col) IsNot Nothing Then Type(grid, row, col, cells(col))
        Next
        Return row
    End Function

    ''' <summary>
    ''' The stored lines of an entry as "Account Debit/Credit", in page order.
    ''' </summary>
    Public Function Lines(ByVal window As String, ByVal number As Integer) As String()
        Dim table As DataTable = New AccessDB().GetTransactionTable("select * from Transactions where EntryWindow = '" & window & "' and TransNo = " & number & " order by left(PagePosition,1), val(mid(PagePosition,2,len(PagePosition)))")
        Return table.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Account")) & " " & r("Debit").ToString & "/" & r("Credit").ToString).ToArray()
    End Function

    Public Sub GoToEntry(ByVal goToButton As Button, ByVal number As String)
        Ui.Expect(Of GoToPageFrm)(Sub(g)
                                      g.TextBox1.Text = number
                                      g.Button1.PerformClick()
                                  End Sub)
        goToButton.PerformClick()
    End Sub

    ''' <summary>
    ''' Answers the new-account dialog that an unknown account name opens; tax ticks the first tax.
    ''' </summary>
    Public Sub CreateAccount(Optional ByVal tax As Boolean = False)
        Ui.Expect(Of AccountSetupFrm)(Sub(a)
                                          a.CheckBox3.Checked = tax
                                          a.Button1.PerformClick()
                                      End Sub)
    End Sub

    Public Function Parameter(ByVal report As CrystalDecisions.CrystalReports.Engine.ReportDocument, ByVal name As String) As String
        Return CType(report.DataDefinition.ParameterFields(name).CurrentValues(0), CrystalDecisions.Shared.ParameterDiscreteValue).Value
    End Function
End Module

Public Class EntryTests

    <Fact>
    Public Sub IncomingFundsEntrySavesBrowsesAndDeletes()
        App.NewCompany("Incoming")
        Ui.Run(Sub()
                   App.Main.Button1_Click(Nothing, Nothing)
                   Dim f As IncomingFrm = IncomingFrm.getSingletonObject
                   Entry.AddLine(f.ListView2, "1100", "1101 Cash", "100.25", "Cheque 7")
                   Entry.CreateAccount()
                   Entry.AddLine(f.ListView1, "5100", "Sales", "100.25")
                   f.Button7.PerformClick()
                   Assert.Equal("2", f.Label8.Text)
                   Assert.Equal({"1101 Cash 100.25/", "5101 Sales /100.25"}, Entry.Lines("I", 1))

                   f.Button5.PerformClick()
                   Assert.Equal("1", f.Label8.Text)
                   Assert.Equal("100.25", f.ListView2.GetCell(1, 1))
                   Assert.Equal("Cheque 7", f.ListView2.GetCell(1, 2))
                   f.Button6.PerformClick()
                   Assert.Equal("2", f.Label8.Text)
                   Entry.GoToEntry(f.Button3, "1")
                   Assert.Equal("1", f.Label8.Text)

                   f.ListView2.Items(1).Selected = True
                   f.ListView2.MenuItem1.PerformClick()
                   Assert.Equal("-100.25", f.Label7.Text)
                   Entry.AddLine(f.ListView2, "1100", "1102 Bank", "100.25")
                   f.Button7.PerformClick()
                   Assert.Equal({"1102 Bank 100.25/", "5101 Sales /100.25"}, Entry.Lines("I", 1))

                   Entry.GoToEntry(f.Button3, "1")
                   App.Main.MenuItem41.PerformClick()
                   Assert.Equal("Are you sure you want to delete this transaction?", Ui.Messages.Last)
                   Assert.Empty(Entry.Lines("I", 1))
                   Entry.GoToEntry(f.Button3, "1")
                   Assert.Equal("Incoming Funds Entry # 1 has been deleted.", Ui.Messages.Last)
               End Sub)
    End Sub

    <Fact>
    Public Sub OutgoingFundsEntryCreditsTheUpperGridAndDebitsTheLower()
        App.NewCompany("Outgoing")
        Ui.Run(Sub()
                   App.Main.Button2_Click(Nothing, Nothing)
                   Dim f As OutgoingFrm = OutgoingFrm.getSingletonObject
                   Entry.AddLine(f.ListView2, "1100", "1102 Bank", "1250.75")
                   Entry.CreateAccount()
                   Entry.AddLine(f.ListView1, "8100", "Rent", "1250.75")
                   f.Button7.PerformClick()
                   Assert.Equal({"1102 Bank /1250.75", "8101 Rent 1250.75/"}, Entry.Lines("O", 1))
                   f.Button5.PerformClick()
                   Assert.Equal("Outgoing Funds", f.Text)
                   Assert.Equal("1,250.75", f.ListView1.GetCell(1, 1))
               End Sub)
    End Sub

    <Fact>
    Public Sub TransfersEntryReloadsTheDestinationIntoTheLowerGrid()
        App.NewCompany("Transfers")
        Ui.Run(Sub()
                   App.Main.AssetTrans_Click(Nothing, Nothing)
                   Dim f As AssetTransferFrm = AssetTransferFrm.getSingletonObject
                   Entry.AddLine(f.ListView2, "1100", "1102 Bank", "40.10")
                   Entry.AddLine(f.ListView1, "1100", "1101 Cash", "40.10")
                   f.Button7.PerformClick()
                   Assert.Equal({"1102 Bank /40.1", "1101 Cash 40.1/"}, Entry.Lines("A", 1))
                   f.Button5.PerformClick()
                   Assert.Equal("1102 Bank", f.ListView2.GetCell(1, 0))
                   Assert.Equal("1101 Cash", f.ListView1.GetCell(1, 0))
                   Assert.Equal("40.10", f.ListView1.GetCell(1, 1))
               End Sub)
    End Sub

    <Fact>
    Public Sub GeneralJournalEntrySavesBrowsesAndDeletes()
        App.NewCompany("Journal")
        Ui.Run(Sub()
                   App.Main.GeneralJournal_Click(Nothing, Nothing)
                   Dim f As GeneralJournalFrm = GeneralJournalFrm.getSingletonObject
                   Entry.AddLine(f.ListView1, Nothing, "1101 Cash", "75.10")
                   Entry.AddLine(f.ListView1, Nothing, "1102 Bank")
                   Assert.Equal("75.10", f.ListView1.GetCell(1, 2))
                   f.Button7.PerformClick()
                   Assert.Equal({"1101 Cash 75.1/", "1102 Bank /75.1"}, Entry.Lines("G", 1))
                   f.Button6.PerformClick()
                   Assert.Equal("2", f.Label8.Text)
                   Entry.GoToEntry(f.Button3, "1")
                   Assert.Equal("75.10", f.ListView1.GetCell(0, 1))
                   f.ListView1.Items(1).Selected = True
                   f.ListView1.MenuItem1.PerformClick()
                   Assert.Equal("75.10", f.Label7.Text)

                   App.Main.MenuItem41.PerformClick()
                   Assert.Empty(Entry.Lines("G", 1))
                   Entry.GoToEntry(f.Button3, "1")
                   Assert.Equal("General Journal Entry # 1 has been deleted.", Ui.Messages.Last)
               End Sub)
    End Sub

    <Fact>
    Public Sub PrintInvoicePreviewsTheRevenueLinesAndCompletesTheSavedMultiLineName()
        App.NewCompany("Invoice")
        Ui.Run(Sub()
                   App.Main.Button1_Click(Nothing, Nothing)
                   Dim f As IncomingFrm = IncomingFrm.getSingletonObject
                   Entry.AddLine(f.ListView2, "1100", "1101 Cash", "80.40")
                   Entry.CreateAccount()
                   Entry.AddLine(f.ListView1, "5100", "Consulting", "80.40", "June work")
                   f.Button4.PerformClick()
                   Dim p As PrintInvoiceReceiptFrm = App.Main.MdiChildren.OfType(Of PrintInvoiceReceiptFrm).Single()
                   Assert.Equal("Invoice", p.Text)
                   ' The line's amount is drawn on its own row.
                   Assert.Equal(p.ListView1.Items(0).Bounds.Y, p.ListView1.Items(0).SubItems(1).Bounds.Y)
                   p.TextBox1.Text = "Acme Ltd" & vbLf & "1 Main St"
                   p.Button1.PerformClick()

                   Assert.Equal("Invoice Print Preview", App.Main.CRPrintMDIChild.Text)
                   Dim report As invoice_3 = App.Main.CRPrintMDIChild.crViewer.ReportSource
                   Dim line As DataRow = report.DataSource.Rows.Cast(Of DataRow).Single()
                   Assert.Equal({" Consulting", "80.4", "June work"}, {line("Account"), line("Amount").ToString, line("Memo")})
                   Assert.Equal("Invoice", Entry.Parameter(report, "reportTitle"))
                   Assert.Equal("80.4", Entry.Parameter(report, "invoiceTotal"))
                   Assert.Equal("1", Entry.Parameter(report, "strNumber"))
                   Assert.Equal("Acme Ltd" & vbLf & "1 Main St", Entry.Parameter(report, "toAddress"))
                   Assert.Contains("Acme Ltd", IO.File.ReadAllText(SharedFunctions.DatabasePath & "CompanyData.dat"))

                   ' The saved name is completed with its rest selected, and the next key replaces the rest.
                   p.TextBox1.Text = ""
                   Entry.Keys(p.TextBox1, "A")
                   Assert.Equal("Acme Ltd" & vbLf & "1 Main St", p.TextBox1.Text)
                   Entry.Keys(p.TextBox1, "x")
                   Assert.Equal("Ax", p.TextBox1.Text)
                   ' So does a key over the whole of a long address, as Mono's Ctrl+A selects it.
                   p.TextBox1.Text = String.Join(vbLf, Enumerable.Repeat("line", 11))
                   p.TextBox1.Focus()
                   p.TextBox1.SelectAll()
                   Application.DoEvents()
                   Entry.Keys(p.TextBox1, "Q")
                   Assert.Equal("Q", p.TextBox1.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub PrintReceiptRefusesAToAddressOfElevenLinesAndPreviewsTheExpenseLines()
        App.NewCompany("Receipt")
        Ui.Run(Sub()
                   App.Main.Button2_Click(Nothing, Nothing)
                   Dim f As OutgoingFrm = OutgoingFrm.getSingletonObject
                   Entry.AddLine(f.ListView2, "1100", "1101 Cash", "12.05")
                   Entry.CreateAccount()
                   Entry.AddLine(f.ListView1, "8100", "Postage", "12.05")
                   f.Button4.PerformClick()
                   Dim p As PrintInvoiceReceiptFrm = App.Main.MdiChildren.OfType(Of PrintInvoiceReceiptFrm).Single()
                   Assert.Equal("Receipt #:", p.Label2.Text)
                   p.TextBox1.Text = String.Join(vbLf, Enumerable.Repeat("line", 11))
                   p.Button1.PerformClick()
                   Assert.Equal("Please keep the 'To Address' in 10 lines.", Ui.Messages.Last)
                   p.TextBox1.Text = String.Join(vbLf, Enumerable.Repeat("line", 10))
                   p.Button1.PerformClick()

                   Assert.Equal("Receipt Print Preview", App.Main.CRPrintMDIChild.Text)
                   Dim report As invoice_3 = App.Main.CRPrintMDIChild.crViewer.ReportSource
                   Assert.Equal(" Postage", report.DataSource.Rows(0)("Account"))
                   Assert.Equal("Receipt", Entry.Parameter(report, "reportTitle"))
                   Assert.Equal("12.05", Entry.Parameter(report, "invoiceTotal"))
               End Sub)
    End Sub

    <Fact>
    Public Sub AccountTypedInAnEntryGridIsCreatedWithItsTaxLine()
        App.NewCompany("Accounts")
        Ui.Run(Sub()
                   App.Main.Button1_Click(Nothing, Nothing)
                   Dim f As IncomingFrm = IncomingFrm.getSingletonObject
                   Entry.CreateAccount(tax:=True)
                   Dim row As Integer = Entry.AddLine(f.ListView1, "5100", "Sales", "200", "Cake")
                   Assert.Equal("Do you want to create a new account 'Sales'?", Ui.Messages.Last)
                   Assert.Equal("5101 Sales", f.ListView1.GetCell(row, 0))
                   Assert.Equal("2201 GST", f.ListView1.GetCell(row + 1, 0))
                   Assert.Equal("10.00", f.ListView1.GetCell(row + 1, 1))
                   ' Leaving the memo unchanged keeps the tax line.
                   Entry.Type(f.ListView1, row, 2, "Cake")
                   Assert.Equal("10.00", f.ListView1.GetCell(row + 1, 1))
                   Assert.Equal(SharedFunctions.TaxForeColor, f.ListView1.Items(row + 1).ForeColor)

                   Entry.AddLine(f.ListView2, "1100", "1101 Cash", "210")
                   f.Button7.PerformClick()
                   Assert.Equal({"1101 Cash 210/", "5101 Sales /200", "2201 GST /10"}, Entry.Lines("I", 1))
                   Dim chart As New Xml.XmlDocument
                   chart.Load(SharedFunctions.DatabasePath & "ChartOfAccount.dat")
                   Assert.Equal("Y", chart.SelectSingleNode("//A5101").Attributes("Tax1").Value)
               End Sub)
    End Sub

    <Fact>
    Public Sub CalculatorChainsOperationsRefusesOutOfRangeAndReturnsToTheCell()
        App.NewCompany("Calculator")
        Ui.Run(Sub()
                   App.Main.Button1_Click(Nothing, Nothing)
                   Dim f As IncomingFrm = IncomingFrm.getSingletonObject
                   Dim row As Integer = Entry.AddLine(f.ListView2, "1100", "1101 Cash")
                   Entry.Click(f.ListView2, row, 1)
                   ' The keys go in once the dialog's loop runs, so that its warning box is answered.
                   Dim chain As String = Nothing
                   Ui.Expect(Of CalculatorForm)(Sub(c) c.BeginInvoke(Sub()
                                                                         c.TextBox1.SelectAll()
                                                                         Entry.Keys(c.TextBox1, "12.5+7.5=")
                                                                         chain = c.TextBox1.Text
                                                                         Entry.Keys(c.TextBox1, "*1000000000=")
                                                                         Entry.Keys(c.TextBox1, "2" & vbCr)
                                                                     End Sub))
                   Entry.Keys(f.ListView2.cbTextbox, "=")
                   Assert.Equal("20", chain)
                   Assert.Equal("The result is out of range!", Ui.Messages.Last)
                   Assert.Equal("40", f.ListView2.cbTextbox.Text)
                   f.ListView2.cbTextbox.Visible = False
                   Assert.Equal("40.00", f.ListView2.GetCell(row, 1))
                   Ui.Reply(DialogResult.No)
                   f.Button1.PerformClick()
               End Sub)
    End Sub

End Class
