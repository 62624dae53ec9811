Imports System.Reflection
Imports Microsoft.Win32
Imports Xunit

Public Class CompanyTests

    <Fact>
    Public Sub TrialCountsDaysFromTheInstallDateAndEndsWhenTheClockIsSetBack()
        App.Start()
        Ui.Run(Sub()
                   Dim saved = Trial.Save()
                   Try
                       Trial.Stamp(MyRegistry.InstallDate, Today.AddDays(-12))
                       Trial.Stamp(MyRegistry.LastUseDate, Nothing)
                       Assert.Equal(18, MyRegistry.GetTrialDaysLeft())
                       Trial.Stamp(MyRegistry.InstallDate, Today.AddDays(-30))
                       Assert.Equal(0, MyRegistry.GetTrialDaysLeft())
                       Trial.Stamp(MyRegistry.InstallDate, Today.AddDays(-12))
                       Trial.Stamp(MyRegistry.LastUseDate, Today.AddDays(1))
                       Assert.Equal(0, MyRegistry.GetTrialDaysLeft())
                       ' The clock-back check ends the trial for good, also once the clock is right.
                       Trial.Stamp(MyRegistry.LastUseDate, Today)
                       Assert.Equal(0, MyRegistry.GetTrialDaysLeft())
                   Finally
                       Trial.Restore(saved)
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub WelcomeRegisterOpensTheRegistrationDialogWhichRefusesTheKey()
        App.Start()
        Ui.Run(Sub()
                   Dim saved = Trial.Save()
                   Try
                       Trial.Stamp(MyRegistry.InstallDate, Today.AddDays(-12))
                       Trial.Stamp(MyRegistry.LastUseDate, Nothing)
                       Dim welcome As String = "", stayedOpen As Boolean
                       Ui.Expect(Of WelcomeFrm)(Sub(f)
                                                    welcome = f.lblMSG.Text
                                                    f.BtnREG.PerformClick()
                                                End Sub)
                       Ui.Expect(Of RegisterationFrm)(Sub(f)
                                                          f.TextBox1.Text = "Ann"
                                                          f.TextBox2.Text = "Ann's Shop"
                                                          f.TextBox3.Text = "ABCDE-12345"
                                                          f.Button1.PerformClick()
                                                          stayedOpen = f.Visible
                                                          f.Button2.PerformClick()
                                                      End Sub)
                       Ui.Messages.Clear()
                       GetType(MainFrm).GetMethod("CDKeyTest", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(App.Main, Nothing)
                       Assert.Equal("You have not registered yet! You have 18 days trial left.", welcome)
                       Assert.True(stayedOpen)
                       Assert.Equal({"The CD key is not valid."}, Ui.Messages)
                       Assert.False(MyRegistry.IsRegistered())
                       Assert.Equal(18, MyRegistry.GetTrialDaysLeft())
                   Finally
                       Trial.Restore(saved)
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub OpenCompanyOpensTheChosenFileWithItsData()
        App.NewCompany("Open One")
        App.NewCompany("Open Two")
        Ui.Run(Sub()
                   Drive.ExpectFile(App.Folder & "/Data/Open One/Open One.eac")
                   App.Main.MenuItem9.PerformClick()
                   Assert.Equal("Open One - DoMy Accounting", App.Main.Text)
                   Assert.Equal("Open One", TAccountList.getSingletonObject().CompanyInfoDataset.Tables(0).Rows(0)("Name"))
               End Sub)
    End Sub

    <Fact>
    Public Sub CloseCompanyShowsTheStartDialogWhoseFirstChoiceReopensTheLastCompany()
        App.Start()
        Dim loc As String = App.Folder & "/loc.eal"
        ' The file as the installer places it; OpenCompany only rewrites it.
        IO.File.WriteAllText(loc, "<NewDataSet><Table1><Path></Path></Table1></NewDataSet>")
        Try
            App.NewCompany("Last One")
            Ui.Run(Sub()
                       Dim closedTitle As String = "", last As String = ""
                       Ui.Expect(Of OpenDialog)(Sub(f)
                                                    closedTitle = App.Main.Text
                                                    last = f.Label2.Text
                                                    f.RadioButton1.Checked = True
                                                    f.Button1.PerformClick()
                                                End Sub)
                       App.Main.MenuItem15.PerformClick()
                       Assert.Equal("DoMy Accounting", closedTitle)
                       Assert.EndsWith("Last One\Last One.eac", last)
                       Assert.Equal("Last One - DoMy Accounting", App.Main.Text)
                   End Sub)
        Finally
            IO.File.Delete(loc)
        End Try
    End Sub

    <Fact>
    Public Sub BackupZipsTheCompanyOpenedThroughTheFileDialogAndRestoreBringsItBack()
        App.NewCompany("Safe Keeping")
        Ui.Run(Sub()
                   ' Mono's file dialog hands the path with slashes.
                   Drive.ExpectFile(App.Folder & "/Data/Safe Keeping/Safe Keeping.eac")
                   App.Main.MenuItem9.PerformClick()
                   Drive.Post(Today, "1101 Cash", "1102 Bank", "10.00", "kept")
                   Ui.Messages.Clear()
                   Ui.Expect(Of BackupFrm)(Sub(f) f.Button1.PerformClick())
                   App.Main.MenuItem44.PerformClick()
                   Assert.Equal({"Backup completed successfully."}, Ui.Messages)
                   Assert.True(IO.File.Exists(App.Folder & "/Data/Backup/Safe Keeping.eab"))

                   Drive.Post(Today, "1101 Cash", "1102 Bank", "20.00", "lost")
                   Ui.Messages.Clear()
                   Drive.ExpectFile(App.Folder & "/Data/Backup/Safe Keeping.eab")
                   App.Main.MenuItem45.PerformClick()
                   Assert.Equal("'Safe Keeping' already exists. Do you want to replace it?", Ui.Messages(1))
                   Assert.Equal("Restore completed successfully.", Ui.Messages.Last())
                   Assert.Equal("Safe Keeping - DoMy Accounting", App.Main.Text)
                   Dim memos = (New AccessDB).GetTransactionTable("select TMemo from Transactions").Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString())
                   Assert.Equal({"kept", "kept"}, memos)

                   ' An archive with no company folder is refused; the start dialog that follows is closed.
                   Dim flat As String = App.Folder & "/Data/Backup/Flat.eab"
                   Using zip As New ICSharpCode.SharpZipLib.Zip.ZipOutputStream(IO.File.Create(flat))
                       zip.PutNextEntry(New ICSharpCode.SharpZipLib.Zip.ZipEntry("Flat.eac"))
                   End Using
                   Ui.Messages.Clear()
                   Drive.ExpectFile(flat)
                   Ui.Expect(Of OpenDialog)(Sub(f) f.Close())
                   App.Main.MenuItem45.PerformClick()
                   Assert.Equal("This backup file is invalid!", Ui.Messages.Last())
                   Assert.Equal(Cursors.Default, App.Main.Cursor)
               End Sub)
    End Sub

    <Fact>
    Public Sub ASecondTaxNameAddsAccount2202()
        App.NewCompany("Two Taxes")
        Ui.Run(Sub()
                   App.Main.MenuItem26.PerformClick()
                   Dim setup As SetupForm = SetupForm.GetOpenedForm()(0)
                   setup.TextBox6.Text = "PST"
                   setup.TextBox20.Text = "7"
                   setup.Button1.PerformClick()
                   Dim chart As New Xml.XmlDocument
                   chart.Load(SharedFunctions.DatabasePath & "ChartOfAccount.dat")
                   Assert.Equal("PST", chart.GetElementsByTagName("A2202")(0).Attributes("Name").Value)
                   Dim list = TAccountList.getSingletonObject()
                   Assert.Contains("    2202 PST", CType(list.Headers(list.FindHeaderIndex("2200")), TAccountHeader).Items.Cast(Of String))
               End Sub)
    End Sub

    <Fact>
    Public Sub RenamingTheCompanyReopensItUnderTheNewName()
        App.NewCompany("Old Name")
        Ui.Run(Sub()
                   App.Main.MenuItem26.PerformClick()
                   Dim setup As SetupForm = SetupForm.GetOpenedForm()(0)
                   setup.TextBox1.Text = "New Name"
                   Ui.Messages.Clear()
                   setup.Button1.PerformClick()
                   Assert.Equal({"Changing Company Name needs reopen the current company. Do you want to continue?"}, Ui.Messages)
                   Assert.Equal("New Name - DoMy Accounting", App.Main.Text)
                   Assert.True(IO.File.Exists(App.Folder & "/Data/New Name/New Name.eac"))
                   Assert.False(IO.Directory.Exists(App.Folder & "/Data/Old Name"))
               End Sub)
    End Sub

    <Fact>
    Public Sub BuyAndSellGoodsReopensTheCompanyWithOrWithoutCostOfGoodsSold()
        App.NewCompany("Goods")
        Ui.Run(Sub()
                   Dim cogs = Function() TAccountList.getSingletonObject().Categorys.Contains("6000 COST OF GOODS SOLD")
                   Assert.False(cogs())
                   For Each goods As Boolean In {True, False}
                       App.Main.MenuItem26.PerformClick()
                       Dim setup As SetupForm = SetupForm.GetOpenedForm()(0)
                       setup.CheckBox1.Checked = goods
                       Ui.Messages.Clear()
                       setup.Button1.PerformClick()
                       Assert.Equal({"Changing Buy and Sell Goods option will reopen the current Company. Do you want to continue?"}, Ui.Messages)
                       Assert.Equal(goods, cogs())
                   Next
               End Sub)
    End Sub

    <Fact>
    Public Sub ChartCreateNewAddsAnAccountUnderItsHeaderAndEditRenamesItsPostings()
        App.NewCompany("Chart Add")
        Ui.Run(Sub()
                   Dim setup = Drive.OpenChart()
                   Drive.Pick(setup.ListView1, "Create new...", "8100 Expenses")
                   Ui.Expect(Of AccountSetupFrm)(Sub(f)
                                                     f.TextBox1.Text = "Rent"
                                                     f.TextBox4.Text = "Office"
                                                     f.Button1.PerformClick()
                                                 End Sub)
                   setup.ListView1_DoubleClick(Nothing, Nothing)
                   Assert.NotNull(TAccountList.getSingletonObject().GetAccountNode("A8101"))
                   Drive.Post(Today, "8101 Rent", "1101 Cash", "5.00", "")

                   Drive.Pick(setup.ListView1, "8101 Rent")
                   Ui.Expect(Of AccountSetupFrm)(Sub(f)
                                                     f.TextBox1.Text = "Office Rent"
                                                     f.Button1.PerformClick()
                                                 End Sub)
                   setup.ListView1.MenuItem7.PerformClick()
                   Assert.Equal("8101 Office Rent", setup.ListView1.SelectedItems(0).Text.Trim)
                   Assert.Equal("Office Rent", TAccountList.getSingletonObject().GetAccountNode("A8101").GetAttribute("Name"))
                   Assert.Equal(1, (New AccessDB).GetTransactionTable("select * from Transactions where Account = '8101 Office Rent'").Rows.Count)
               End Sub)
    End Sub

    <Fact>
    Public Sub ChartMoveUpPutsAnAccountBeforeItsSiblingAndDeleteRemovesIt()
        App.NewCompany("Chart Move")
        Ui.Run(Sub()
                   Dim setup = Drive.OpenChart()
                   Drive.Pick(setup.ListView1, "1102 Bank")
                   setup.ListView1.MenuItem8.PerformClick()
                   Dim current As Xml.XmlElement = TAccountList.getSingletonObject().GetAccountNode("A1100")
                   Assert.Equal({"1102", "1101"}, current.ChildNodes.Cast(Of Xml.XmlElement).Select(Function(a) a.GetAttribute("Number")))
                   Assert.Equal("1102 Bank", setup.ListView1.SelectedItems(0).Text.Trim)

                   Drive.Pick(setup.ListView1, "1101 Cash")
                   ' Escape on the question answers Cancel under Mono, and keeps the account.
                   Ui.Reply(DialogResult.Cancel)
                   setup.ListView1.MenuItem1.PerformClick()
                   Assert.NotNull(TAccountList.getSingletonObject().GetAccountNode("A1101"))
                   Assert.Contains("<A1101", IO.File.ReadAllText(SharedFunctions.DatabasePath & "ChartOfAccount.dat"))
                   Ui.Messages.Clear()
                   setup.ListView1.MenuItem1.PerformClick()
                   Assert.Equal({"Are you sure you want to delete account '1101 Cash'?"}, Ui.Messages)
                   Assert.Null(TAccountList.getSingletonObject().GetAccountNode("A1101"))
                   Assert.DoesNotContain("1101 Cash", setup.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text.Trim))
               End Sub)
    End Sub

    <Fact>
    Public Sub ChartPrintPreviewListsEveryAccountWithItsBalanceToTheFiscalYearEnd()
        App.NewCompany("Chart Print")
        Ui.Run(Sub()
                   Dim setup = Drive.OpenChart()
                   ' Saved while the chart is open behind, then shown as the Setup menu brings the chart back.
                   Drive.Post(Today, "1101 Cash", "1102 Bank", "12.34", "")
                   Drive.OpenChart()
                   setup.Button1.PerformClick()
                   Dim preview = App.Main.CRPrintMDIChild
                   Assert.True(preview.Visible)
                   Assert.Equal("Chart of Accounts Print Preview", preview.Text)
                   Dim rows = CType(preview.crViewer.ReportSource, CrystalDecisions.CrystalReports.Engine.ReportDocument).DataSource.Rows.Cast(Of DataRow)
                   Assert.Equal(12.34, rows.Single(Function(r) r("Account").ToString.Trim = "1101 Cash")("Balance"))
                   Assert.Equal("B", rows.Single(Function(r) r("Account").ToString.Trim = "8100 Expenses")("Format"))
                   Assert.Equal(New Date(Today.Year, 12, 31).ToString, Entry.Parameter(preview.crViewer.ReportSource, "date2"))
               End Sub)
    End Sub

    <Fact>
    Public Sub ReservedAndTaxAccountsAreRefused()
        App.NewCompany("Refusals")
        Ui.Run(Sub()
                   Dim setup = Drive.OpenChart()
                   Ui.Messages.Clear()
                   Drive.Pick(setup.ListView1, "2201 GST")
                   setup.ListView1.MenuItem7.PerformClick()
                   setup.ListView1.MenuItem1.PerformClick()
                   For Each account In {("201", "2200 Current Liabilities"), ("101", "3100 Equity (Capital)")}
                       Drive.Pick(setup.ListView1, "Create new...", account.Item2)
                       Ui.Expect(Of AccountSetupFrm)(Sub(f)
                                                         f.TextBox1.Text = "Mine"
                                                         f.TextBox3.Text = account.Item1
                                                         f.Button1.PerformClick()
                                                         f.Button2.PerformClick()
                                                     End Sub)
                       setup.ListView1_DoubleClick(Nothing, Nothing)
                   Next
                   Drive.Post(Today, "1101 Cash", "2201 GST", "1.00", "")
                   App.Main.MenuItem26.PerformClick()
                   setup.TextBox3.Text = ""
                   setup.TextBox19.Text = ""
                   setup.Button1.PerformClick()
                   Assert.Equal({"You can only change Tax account in the Company/Business Info Setup.",
                                 "You can only delete Tax account in the Company/Budiness Info Setup.",
                                 "Account # range 2201-2203 are reserved for tax accounts, please use another number.",
                                 "Account # '3101' is reserved, please use another number.",
                                 "'2201 GST' has posted transactions. It cannot be deleted!"}, Ui.Messages)
                   Assert.Equal("GST", setup.TextBox3.Text)
               End Sub)
    End Sub

End Class

''' <summary>
''' The trial dates under HKCR\WinAppReg, written as MyRegistry writes them.
''' </summary>
Friend Module Trial
    Private Function Key() As RegistryKey
        Return Registry.ClassesRoot.CreateSubKey(MyRegistry.TrailTimesKeyName)
    End Function

    Function Save() As Object()
        Return {Key().GetValue(MyRegistry.InstallDate), Key().GetValue(MyRegistry.LastUseDate)}
    End Function

    Sub Restore(ByVal saved As Object())
        Key().DeleteValue(MyRegistry.InstallDate, False)
        Key().DeleteValue(MyRegistry.LastUseDate, False)
        If saved(0) IsNot Nothing Then Key().SetValue(MyRegistry.InstallDate, saved(0))
        If saved(1) IsNot Nothing Then Key().SetValue(MyRegistry.LastUseDate, saved(1))
    End Sub

    ''' <summary>
    ''' Sets the install (t1) or last-use (t2) date; Nothing removes it.
    ''' </summary>
    Sub Stamp(ByVal name As String, ByVal day As Date?)
        If day.HasValue Then
            Key().SetValue(name, New CDkeyLib.XTea().EncryptString(CUInt(MyRegistry.conKeyNumber), CUInt(day.Value.ToString("yyyyMMdd")), MyRegistry.conKeyName))
        Else
            Key().DeleteValue(name, False)
        End If
    End Sub
End Module

''' <summary>
''' Small user actions the tests share.
''' </summary>
Friend Module Drive
    ''' <summary>
    ''' Answers the next file dialog by typing the file's full path, as a user may.
    ''' </summary>
    Sub ExpectFile(ByVal path As String)
        Dim dialog As Type = GetType(CommonDialog).Assembly.GetType("System.Windows.Forms.CommonDialog+DialogForm")
        GetType(Ui).GetMethod("Expect").MakeGenericMethod(dialog).Invoke(Nothing, {New Action(Of Form)(
            Sub(f)
                f.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                f.Controls.OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
            End Sub)})
    End Sub

    ''' <summary>
    ''' Raises a control's event as the control itself does, e.g. Raise(list, "OnDoubleClick").
    ''' </summary>
    Sub Raise(ByVal control As Control, ByVal method As String, Optional ByVal e As EventArgs = Nothing)
        control.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {If(e, EventArgs.Empty).GetType()}, Nothing) _
            .Invoke(control, {If(e, EventArgs.Empty)})
    End Sub

    ''' <summary>
    ''' Selects the first row whose trimmed text is text, below the row after, if given.
    ''' </summary>
    Sub Pick(ByVal list As ListView, ByVal text As String, Optional ByVal after As String = Nothing)
        Dim start As Integer = 0
        If after IsNot Nothing Then start = list.Items.Cast(Of ListViewItem).First(Function(i) i.Text.Trim = after).Index
        list.SelectedItems.Clear()
        list.Items.Cast(Of ListViewItem).First(Function(i) i.Index >= start AndAlso i.Text.Trim = text).Selected = True
    End Sub

    Function OpenChart() As SetupForm
        App.Main.MenuItem29.PerformClick()
        Return SetupForm.GetOpenedForm()(0)
    End Function

    ''' <summary>
    ''' Saves a two-line general journal entry on day: debit one account, credit the other.
    ''' </summary>
    Sub Post(ByVal day As Date, ByVal debit As String, ByVal credit As String, ByVal amount As String, ByVal memo As String)
        App.Main.GeneralJournal_Click(Nothing, Nothing)
        Dim journal = GeneralJournalFrm.getSingletonObject()
        journal.IncomingDateTimePicker.Value = day
        Entry.AddLine(journal.ListView1, Nothing, debit, amount, Nothing, memo)
        Entry.AddLine(journal.ListView1, Nothing, credit, Nothing, Nothing, memo)
        journal.Button7.PerformClick()
    End Sub

    ''' <summary>
    ''' Adds an account under a header as the account dialog's Save does.
    ''' </summary>
    Sub AddAccount(ByVal header As String, ByVal number As String, ByVal name As String)
        Dim list = TAccountList.getSingletonObject()
        Dim account As New TAccount(list.Headers(list.FindHeaderIndex(header)), name, number, "", "", Nothing, Nothing, Nothing, "", list)
        account.AppendAccount()
    End Sub
End Module
