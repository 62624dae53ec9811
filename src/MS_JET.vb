''' <summary>
''' Checks whether the Jet 4.0 database engine and a recent Internet Explorer are present on older
''' Windows releases, running a bundled installer or warning the user when they are not.
''' MsJetDetection asks getVersion for a release name, which getVersion derives from the platform,
''' major and minor numbers the runtime reports. It reads the browser version with getRegistry from
''' MyRegistry. Only the Windows 98 and Windows Me names lead to any action.
''' </summary>
Module MS_JET
    ''' <summary>
    ''' Module-level holder for the OS info, refilled on every getVersion call.
    ''' </summary>
    Private osInfo As OperatingSystem

    Public Sub MsJetDetection()
        If getVersion() = "Windows 98" Then
            ' Msjet40.dll being present in the system directory is taken to mean Jet is already
            ' installed.
            Dim fileJet As String = System.Environment.SystemDirectory + "\Msjet40.dll"

            If Not IO.File.Exists(fileJet) Then
                ' Wait is True, so this blocks until the installer exits, and the browser check
                ' below runs only after that.
                Shell("Jet40SP8_9xNT.exe /Q", AppWinStyle.NormalFocus, True)
            End If

            ' The comparison is between strings, done character by character, so "5.50" sorts
            ' before "6.0" and shows the warning. getRegistry opens the key for writing and ends
            ' the program if that fails.
            If getRegistry(Microsoft.Win32.Registry.LocalMachine, "Software\Microsoft\Internet Explorer", "Version") < "6.0" Then
                MessageBox.Show("This application requires Internet Explorer (IE) 6.0 or higher versions to work properly." & vbCrLf + _
                        "Please go to http://www.microsoft.com and update your Internet Explorer to the latest available version.")
            End If

        ElseIf getVersion() = "Windows Me" Then
            Dim fileJet As String = System.Environment.SystemDirectory + "\Msjet40.dll"

            If Not IO.File.Exists(fileJet) Then
                ' Unlike the Windows 98 branch, no switch is passed to this installer.
                Shell("jet40sp8_Wme.exe", AppWinStyle.NormalFocus, True)
            End If
        End If
    End Sub


    Public Function getVersion() As String

        'PlatformID
        '  Enumerate the possible platform identifiers.
        'Syntax
        '  Public Enum PlatformID
        'Members
        '  Member name	Description
        '  Win32NT	System is a Windows NT system.
        '  Win32S	Platform is Win32s (Windows 3.1).
        '  Win32Windows	System is a Windows 95, Windows 98, or Windows Me system.

        osInfo = System.Environment.OSVersion

        With osInfo
            Select Case .Platform

                ' For the 9x family, Minor alone picks the name: 0 gives Windows 95, 10 gives
                ' Windows 98, and 90 gives Windows Me.
                Case PlatformID.Win32Windows
                    'Windows 95, 98, and Me
                    Select Case .Version.Minor

                        Case 0
                            Return "Windows 95"

                        Case 10
                            ' Both paths return the same name, so any revision with minor 10
                            ' yields Windows 98.
                            Select Case .Version.Revision.ToString
                                Case "2222A"
                                    Return "Windows 98"

                            End Select

                            Return "Windows 98"

                        Case 90
                            Return "Windows Me"

                    End Select

                ' For NT the major number decides, and only major 5 goes on to check Minor.
                Case PlatformID.Win32NT
                    'Windows NT, 2000, XP, and .Net Server
                    Select Case .Version.Major

                        Case 3
                            Return "Windows NT 3.51"

                        Case 4
                            Return "Windows NT 4.0"

                        Case 5
                            Select Case .Version.Minor

                                Case 0
                                    Return "Windows 2000"

                                Case 1
                                    Return "Windows XP"

                                Case 2
                                    Return "Windows Server 2003"

                            End Select

                        ' Only unlisted NT major numbers reach this. An unmatched 9x minor or NT 5
                        ' minor ends the function without a Return, so the caller gets Nothing.
                        Case Else
                            Return "Failed"

                    End Select

            End Select

        End With

    End Function
End Module
