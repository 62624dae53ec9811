''' <summary>
''' The program as its Sub Main starts it, keeping its data in a folder of its own, on a company
''' made through the start dialog's "Create a new Company.".
''' </summary>
Public Module App
    Public Main As MainFrm
    Public StartTitle As String
    Public ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "domy-tests-" & Process.GetCurrentProcess.Id)

    Public Sub Start()
        If Main IsNot Nothing Then Return
        ' A folder left by an earlier run whose process had the same id would start on its companies.
        If IO.Directory.Exists(Folder) Then IO.Directory.Delete(Folder, True)
        Ui.Run(Sub()
                   Main = New MainFrm
                   SharedFunctions.SoftwarePath = Folder
                   Ui.Expect(Of WelcomeFrm)(Sub(f) f.btnOK.PerformClick())
                   Ui.Expect(Of OpenDialog)(Sub(f)
                                                f.RadioButton2.Checked = True
                                                f.Button1.PerformClick()
                                            End Sub)
                   Ui.Expect(Of SetupForm)(Sub(f) FillCompany(f, "Shop"))
                   Main.Show()
                   StartTitle = Main.Text
               End Sub)
    End Sub

    ''' <summary>
    ''' Closes the open company through File > New Company and opens a new one of that name, so
    ''' that a test starts from an empty company.
    ''' </summary>
    Public Sub NewCompany(ByVal name As String)
        Start()
        Ui.Run(Sub()
                   Ui.Expect(Of SetupForm)(Sub(f) FillCompany(f, name))
                   Main.MenuItem8.PerformClick()
               End Sub)
    End Sub

    ''' <summary>
    ''' Fills the new-company dialog with a name, a fiscal year end and a 5% tax "GST", and saves.
    ''' </summary>
    Public Sub FillCompany(ByVal f As SetupForm, ByVal name As String)
        f.TextBox1.Text = name
        f.DateTimePicker1.Value = New Date(Today.Year, 12, 31)
        f.TextBox3.Text = "GST"
        f.TextBox19.Text = "5"
        f.Button1.PerformClick()
    End Sub
End Module
