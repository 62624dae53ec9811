Imports Xunit

Public Class TaskTests

    <Fact>
    Public Sub ATaskTypedInTheSidePanelIsSavedAndListedInBothLists()
        App.NewCompany("Task Add")
        Ui.Run(Sub()
                   Dim subject As String = ""
                   App.Main.TextBox1.Text = "Call the bank"
                   Ui.Expect(Of TaskSetupFrm)(Sub(f)
                                                  subject = f.TextBox1.Text
                                                  f.DateTimePicker1.Value = Today.AddDays(3)
                                                  f.Button1.PerformClick()
                                              End Sub)
                   Drive.Raise(App.Main.TextBox1, "OnKeyDown", New KeyEventArgs(Windows.Forms.Keys.Enter))
                   App.Main.TaskList_Click()
                   Dim number As String = Today.Year & "0001"
                   Assert.Equal("Call the bank", subject)
                   Assert.Equal({Today.AddDays(3).ToString("dd/MM/yyyy") & "|Call the bank"}, Tasks.Rows(App.Main.ListView1))
                   Assert.Equal({number & "|" & Today.AddDays(3).ToString("dd/MM/yyyy") & "|Call the bank", "Create new..."},
                                Tasks.Rows(TaskFrm.getSingletonObject().ListView1).Select(Function(r) String.Join("|", r.Split("|"c).Take(3))))
                   Assert.Equal("Call the bank", Tasks.Saved(number)("Subject"))
               End Sub)
    End Sub

    <Fact>
    Public Sub CompletingATaskStrikesItThroughAndSavesTheDate()
        App.NewCompany("Task Done")
        Ui.Run(Sub()
                   Tasks.Add("Pay the rent", Today.AddDays(-1))
                   Dim item As ListViewItem = App.Main.ListView1.Items(0)
                   Assert.Equal(Color.Red, item.ForeColor)
                   item.Selected = True
                   Ui.Expect(Of TaskSetupFrm)(Sub(f)
                                                  f.TextBox1.Text = "Paid the rent"
                                                  Drive.Raise(f.CheckBox1, "OnClick")
                                                  f.DateTimePicker3.Value = Today
                                                  f.Button1.PerformClick()
                                              End Sub)
                   App.Main.ListView1_DoubleClick(Nothing, Nothing)
                   item = App.Main.ListView1.Items(0)
                   Assert.Equal("Paid the rent", item.SubItems(1).Text)
                   Assert.True(item.Font.Strikeout)
                   Assert.NotEqual(Color.Red, item.ForeColor)
                   Assert.Equal(Today.ToString("yyyy/MM/dd"), Tasks.Saved(item.Tag)("DateCompleted"))
               End Sub)
    End Sub

    <Fact>
    Public Sub ATaskOfAnEarlierYearKeepsItsNumberAndTickingCompleteAloneAsksToSave()
        App.NewCompany("Task Year")
        Ui.Run(Sub()
                   Tasks.Add("Renew the lease", Today.AddDays(5))
                   Dim number As String = (Today.Year - 1) & "0001"
                   TAccountList.getSingletonObject().TasksDataset.Tables("TaskTable").Rows(0)("Number") = number
                   TAccountList.getSingletonObject().SaveTasks()
                   Tasks.Reopen()
                   App.Main.ListView1.Items(0).Selected = True
                   Ui.Messages.Clear()
                   Ui.Reply(DialogResult.Yes)
                   Ui.Expect(Of TaskSetupFrm)(Sub(f)
                                                  Drive.Raise(f.CheckBox1, "OnClick")
                                                  f.Close()
                                              End Sub)
                   App.Main.ListView1_DoubleClick(Nothing, Nothing)
                   Assert.Equal({"Do you want to save your changes?"}, Ui.Messages)
                   Assert.Equal(number, App.Main.ListView1.Items(0).Tag)
                   Assert.Equal(Today.ToString("yyyy/MM/dd"), Tasks.Saved(number)("DateCompleted"))
               End Sub)
    End Sub

    <Fact>
    Public Sub DeletingATaskRemovesItFromBothListsAndTheFile()
        App.NewCompany("Task Delete")
        Ui.Run(Sub()
                   Tasks.Add("Old chore", Today.AddDays(5))
                   Dim number As String = App.Main.ListView1.Items(0).Tag
                   App.Main.ListView1.Items(0).Selected = True
                   Ui.Messages.Clear()
                   App.Main.ListView1.MenuItem1.PerformClick()
                   Assert.Equal({"Are you sure you want to delete task 'Old chore'?"}, Ui.Messages)
                   Assert.Empty(App.Main.ListView1.Items)
                   Assert.Equal({"Create new..."}, Tasks.Rows(TaskFrm.getSingletonObject().ListView1))
                   Assert.Null(Tasks.Saved(number))
               End Sub)
    End Sub

    <Fact>
    Public Sub ATaskDueTodayIsRemindedOnOpenUntilRemindersAreTurnedOff()
        App.NewCompany("Task Remind")
        Ui.Run(Sub()
                   Tasks.Add("Send invoices", Today)
                   Dim reminder As String = ""
                   Ui.Expect(Of TaskReminderFrm)(Sub(f)
                                                     reminder = f.Label1.Text
                                                     f.Button1.PerformClick()
                                                 End Sub)
                   Tasks.Reopen()
                   Assert.Equal("Task '" & Today.Year & "0001 Send invoices' is due!", reminder)
                   App.Main.MenuItem35.PerformClick()
                   Assert.False(App.Main.MenuItem35.Checked)
                   Dim info As New DataSet
                   info.ReadXml(SharedFunctions.DatabasePath & "CompanyData.dat")
                   Assert.Equal("Off", info.Tables(0).Rows(0)("TaskReminder"))
                   Tasks.Reopen()
                   Assert.False(App.Main.MenuItem35.Checked)
               End Sub)
    End Sub

    <Fact>
    Public Sub TaskListsAreInDueDateOrderNotTextOrder()
        App.NewCompany("Task Order")
        Ui.Run(Sub()
                   Dim dates() As Date = {#1/20/2030#, #12/25/2029#, #3/1/2030#}
                   For Each d As Date In dates
                       Tasks.Add("Due " & d.ToString("dd/MM/yyyy"), d)
                   Next
                   Dim expected = dates.OrderBy(Function(d) d).Select(Function(d) d.ToString("dd/MM/yyyy")).ToArray()
                   Assert.Equal(expected, App.Main.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                   Assert.Equal(expected.Concat({""}), TaskFrm.getSingletonObject().ListView1.Items.Cast(Of ListViewItem).Select(Function(i) If(i.SubItems.Count > 1, i.SubItems(1).Text, "")))
               End Sub)
    End Sub

End Class

Friend Module Tasks
    ''' <summary>
    ''' Adds a task through the task window's "Create new..." row.
    ''' </summary>
    Sub Add(ByVal subject As String, ByVal due As Date)
        App.Main.TaskList_Click()
        Dim list = TaskFrm.getSingletonObject().ListView1
        list.SelectedItems.Clear()
        list.Items(list.Items.Count - 1).Selected = True
        Ui.Expect(Of TaskSetupFrm)(Sub(f)
                                       f.TextBox1.Text = subject
                                       f.DateTimePicker1.Value = due
                                       f.Button1.PerformClick()
                                   End Sub)
        TaskFrm.getSingletonObject().ListView1_DoubleClick(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Closes the company and opens it again, as File > Open Company does.
    ''' </summary>
    Sub Reopen()
        Dim file As String = SharedFunctions.DatabasePath.Replace("\DB\", "\" & App.Main.Text.Replace(" - DoMy Accounting", ".eac"))
        App.Main.CloseMDIChildren()
        App.Main.OpenCompany(file)
    End Sub

    Function Rows(ByVal list As ListView) As IEnumerable(Of String)
        Return list.Items.Cast(Of ListViewItem).Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(c) c.Text))).ToArray()
    End Function

    ''' <summary>
    ''' The task's row as Tasks.dat holds it, or Nothing.
    ''' </summary>
    Function Saved(ByVal number As String) As DataRow
        Dim data As New DataSet
        data.ReadXml(SharedFunctions.DatabasePath & "Tasks.dat")
        Return data.Tables("TaskTable").Select("Number = '" & number & "'").FirstOrDefault()
    End Function
End Module
