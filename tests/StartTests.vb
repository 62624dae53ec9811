Imports Xunit

Public Class StartTests

    <Fact>
    Public Sub StartOpensACompanyMadeByTheNewCompanyDialog()
        App.Start()
        Ui.Run(Sub()
                   Assert.Equal("Shop - DoMy Accounting", App.Main.Text)
                   Assert.True(IO.File.Exists(SharedFunctions.DatabasePath & "Transaction.dat"))
                   Assert.Equal("2201 GST", TAccountList.getSingletonObject().Headers(TAccountList.getSingletonObject().FindHeaderIndex("2200")).Items(1).Trim())
               End Sub)
    End Sub

End Class
