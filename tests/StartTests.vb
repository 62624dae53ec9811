Imports System.Reflection
Imports Xunit

Public Class StartTests

    <Fact>
    Public Sub StartOpensACompanyMadeByTheNewCompanyDialog()
        App.Start()
        Ui.Run(Sub()
                   Assert.Equal("Shop - DoMy Accounting", App.StartTitle)
                   Assert.True(IO.File.Exists(App.Folder & "/Data/Shop/DB/Transaction.dat"))
               End Sub)
    End Sub

    <Fact>
    Public Sub NewCompanyClosesTheOpenOne()
        App.NewCompany("Second Shop")
        Ui.Run(Sub()
                   Assert.Equal("Second Shop - DoMy Accounting", App.Main.Text)
                   Assert.Contains("This operation will close the current Company. Do you want to continue?", Ui.Messages)
               End Sub)
    End Sub

    ''' <summary>
    ''' A second main window, started as Sub Main does, is closed as its close box does; the test's own
    ''' main window is the program's again afterwards.
    ''' </summary>
    <Fact>
    Public Sub ClosingTheMainWindowAsksToSaveAChangedEntryWhereCancelKeepsItOpen()
        App.Start()
        Ui.Run(Sub()
                   Dim main As New MainFrm
                   SharedFunctions.SoftwarePath = App.Folder
                   Try
                       Ui.Expect(Of WelcomeFrm)(Sub(f) f.btnOK.PerformClick())
                       Ui.Expect(Of OpenDialog)(Sub(f)
                                                    f.RadioButton2.Checked = True
                                                    f.Button1.PerformClick()
                                                End Sub)
                       Ui.Expect(Of SetupForm)(Sub(f) App.FillCompany(f, "Close Box"))
                       main.Show()
                       main.Button1_Click(Nothing, Nothing)
                       Entry.AddLine(IncomingFrm.getSingletonObject.ListView2, "1100", "1101 Cash", "10.00")
                       Ui.Messages.Clear()
                       Ui.Reply(DialogResult.Cancel)
                       main.Close()
                       Assert.True(main.Visible And IncomingFrm.getSingletonObject.Visible)
                       main.Close()
                       Assert.Equal({"Do you want to save your changes?", "Do you want to save your changes?"}, Ui.Messages)
                       Assert.True(main.IsDisposed)
                   Finally
                       GetType(MainFrm).GetField("s", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, App.Main)
                   End Try
               End Sub)
        App.NewCompany("After Close")
    End Sub

End Class
