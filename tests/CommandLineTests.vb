Imports Xunit

''' <summary>
''' A company file or a backup named on the command line is opened at start. The program runs as a
''' process of its own here, from a folder of its own, and its Welcome dialog is answered with the
''' keyboard (xdotool); the last company it opened is read back from its loc.eal.
''' </summary>
Public Class CommandLineTests

    <Fact>
    Public Sub CompanyFileAndBackupNamedOnTheCommandLineAreOpened()
        App.NewCompany("Cmd Line")
        Ui.Run(Sub()
                   Ui.Expect(Of BackupFrm)(Sub(f) f.Button1.PerformClick())
                   App.Main.MenuItem44.PerformClick()
               End Sub)
        Dim home As String = App.Folder & "/child"
        Dim eac As String = App.Folder & "\Data\Cmd Line\Cmd Line.eac"
        Assert.Equal(eac, LastCompanyOfStart(home, eac))
        Assert.Equal(home & "\Data\Cmd Line\Cmd Line.eac", LastCompanyOfStart(home, App.Folder & "/Data/Backup/Cmd Line.eab"))
    End Sub

    Private Function LastCompanyOfStart(ByVal home As String, ByVal file As String) As String
        Dim bin As String = IO.Path.GetDirectoryName(New Uri(GetType(MainFrm).Assembly.CodeBase).LocalPath)
        IO.Directory.CreateDirectory(home & "/bin")
        For Each f As String In IO.Directory.GetFiles(bin)
            IO.File.Copy(f, home & "/bin/" & IO.Path.GetFileName(f), True)
        Next
        Dim loc As String = home & "/loc.eal"
        IO.File.WriteAllText(loc, "<NewDataSet><Table1><Path></Path></Table1></NewDataSet>")
        Dim start As New ProcessStartInfo("mono", """" & home & "\bin\BelnoNor.exe"" """ & file & """") With {.UseShellExecute = False}
        start.EnvironmentVariables("MONO_PATH") = home & "/bin"
        Using program As Process = Process.Start(start)
            Try
                Process.Start("xdotool", "search --sync --onlyvisible --name ^Welcome$").WaitForExit(60000)
                Process.Start("xdotool", "key Tab Return").WaitForExit(10000)
                For i As Integer = 1 To 120
                    Dim ds As New DataSet
                    ds.ReadXml(loc)
                    If ds.Tables(0).Rows(0)(0).ToString <> "" Then Return ds.Tables(0).Rows(0)(0).ToString
                    Threading.Thread.Sleep(500)
                Next
                Return ""
            Finally
                program.Kill()
            End Try
        End Using
    End Function

End Class
