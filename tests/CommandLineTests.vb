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

    <Fact>
    Public Sub ASecondCopyOfTheProgramExitsWhateverItsArguments()
        App.NewCompany("Second Copy")
        Dim home As String = App.Folder & "/copy"
        Dim first As Process = StartCopy(home, ""), second As Process = Nothing
        Try
            Process.Start("xdotool", "search --sync --onlyvisible --name ^Welcome$").WaitForExit(60000)
            second = StartCopy(home, """" & App.Folder & "\Data\Second Copy\Second Copy.eac""")
            Assert.True(second.WaitForExit(30000))
            Assert.Equal(1, second.ExitCode)
            Assert.False(first.HasExited)
        Finally
            For Each copy As Process In {first, second}
                If copy IsNot Nothing AndAlso Not copy.HasExited Then copy.Kill()
            Next
        End Try
    End Sub

    ''' <summary>
    ''' Starts a copy of the program in home's bin folder, with an empty loc.eal, on the arguments.
    ''' </summary>
    Private Function StartCopy(ByVal home As String, ByVal arguments As String) As Process
        Dim bin As String = IO.Path.GetDirectoryName(New Uri(GetType(MainFrm).Assembly.CodeBase).LocalPath)
        IO.Directory.CreateDirectory(home & "/bin")
        For Each f As String In IO.Directory.GetFiles(bin)
            IO.File.Copy(f, home & "/bin/" & IO.Path.GetFileName(f), True)
        Next
        IO.File.WriteAllText(home & "/loc.eal", "<NewDataSet><Table1><Path></Path></Table1></NewDataSet>")
        Dim start As New ProcessStartInfo("mono", """" & home & "\bin\BelnoNor.exe"" " & arguments) With {.UseShellExecute = False}
        start.EnvironmentVariables("MONO_PATH") = home & "/bin"
        Return Process.Start(start)
    End Function

    Private Function LastCompanyOfStart(ByVal home As String, ByVal file As String) As String
        Dim loc As String = home & "/loc.eal"
        Using program As Process = StartCopy(home, """" & file & """")
            Try
                Process.Start("xdotool", "search --sync --onlyvisible --name ^Welcome$").WaitForExit(60000)
                Process.Start("xdotool", "key Tab Return").WaitForExit(10000)
                For i As Integer = 1 To 120
                    Dim ds As New DataSet
                    Try
                        ds.ReadXml(loc)
                        If ds.Tables(0).Rows(0)(0).ToString <> "" Then Return ds.Tables(0).Rows(0)(0).ToString
                    Catch ex As Xml.XmlException
                        ' Read while the program was writing it.
                    End Try
                    Threading.Thread.Sleep(500)
                Next
                Return ""
            Finally
                ' The next copy would otherwise find this one still running.
                program.Kill()
                program.WaitForExit()
            End Try
        End Using
    End Function

End Class
