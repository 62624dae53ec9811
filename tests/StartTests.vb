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

End Class
