Module MyRegistry

    Public Const conRegName As String = "Micro Business Software"       ' registry name
    Public Const conKeyName As String = "YOUR-KEY-NAME"       ' key name
    Public Const conKeyNumber As String = "0000000"       ' key number

    Public Const conName As String = "uName"
    Public Const conCompany As String = "uCompany"
    Public Const conProductCode As String = "CDKEY"        ' product code

    Public Const MaxTrailTimes As Integer = 30     'Days of trail
    Public Const TrailTimesKeyName As String = "WinAppReg"

    ' 2 names used to save registration information on user's machine
    Public Const InstallDate As String = "t1"
    Public Const LastUseDate As String = "t2"

    ''' <summary>
    ''' Creates the subkey when it is missing. Any failure, not only a permission error, shows the
    ''' administrator message and ends the process, so callers never see an exception.
    ''' </summary>
    Public Sub WriteRegistry(ByVal ParentKey As Microsoft.Win32.RegistryKey, ByVal SubKey As String, ByVal ValueName As String, ByVal Value As Object)
        Dim m_key As Microsoft.Win32.RegistryKey

        Try
            m_key = ParentKey.OpenSubKey(SubKey, True)

            If m_key Is Nothing Then
                m_key = ParentKey.CreateSubKey(SubKey)
            End If

            m_key.SetValue(ValueName, Value)

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("You do not have administrator rights on this computer. Please log on as administrator or contact your system administrator.", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            System.Environment.Exit(0)
        End Try
    End Sub

    ''' <summary>
    ''' Returns "" when the subkey or the value is absent, so callers read "" as not set. The key is
    ''' opened writable, so a plain read also needs write access, and a failure ends the process.
    ''' </summary>
    Public Function getRegistry(ByVal ParentKey As Microsoft.Win32.RegistryKey, ByVal SubKey As String, ByVal ValueName As String) As String
        Dim m_key As Microsoft.Win32.RegistryKey
        Dim m_value As Object
        Dim RetVal As String
        Try

            m_key = ParentKey.OpenSubKey(SubKey, True)
            If m_key Is Nothing Then
                Return ""
            Else
                m_value = m_key.GetValue(ValueName)
                If IsNothing(m_value) Then
                    m_value = ""
                End If
                RetVal = m_value.ToString
                Return RetVal
            End If
        Catch ex As Exception
            MessageBox.Show("You do not have administrator rights on this computer. Please log on as administrator or contact your system administrator.", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            System.Environment.Exit(0)
        End Try
    End Function

    Public Function IsRegistered() As Boolean
        Dim KeyValue As String

        'check the key value
        KeyValue = getRegistry(Microsoft.Win32.Registry.ClassesRoot, conRegName, conProductCode)

        If SNClass.VerifyKey(MyRegistry.conKeyName, KeyValue) Then
            Return (True)
        End If
        Return (False)
    End Function

    ''' <summary>
    ''' Returns the trial days left, from MaxTrailTimes down to 0. Storing InstallDate's own name as
    ''' its value marks the trial as ended, and every later run then returns 0 at the check below.
    ''' </summary>
    Public Function GetTrialDaysLeft() As Integer
        Dim FirstRunDateValue, LastRunDateValue As String
        Dim FirstRunDate, LastRunDate As Date
        Dim strFirstRunDate As String

        'Get the initial date value saved in registry
        FirstRunDateValue = getRegistry(Microsoft.Win32.Registry.ClassesRoot, TrailTimesKeyName, InstallDate)

        'If there is no value, it's the first time running --> write the current value into registry
        If FirstRunDateValue = "" Then    'this means, this is the first run of this program on this computer
            SetInstallDate()
            Return MaxTrailTimes
        End If

        'Below is not the first time running --> initial date value is in registry
        If FirstRunDateValue = InstallDate Then   'This means, the reg value is changed to invalid
            Return 0    ' out of days, done
        End If

        'Decrypt the date saved in registry
        Try

            'check if the user change the system clock/date to pass the trail time limit. This scenario must be checked
            LastRunDateValue = getRegistry(Microsoft.Win32.Registry.ClassesRoot, TrailTimesKeyName, LastUseDate)
            If LastRunDateValue <> "" Then
                ' When both sides are eight-digit yyyyMMdd strings, text order matches date order.
                ' A last-use date after today means the clock went back, and the trial ends.
                If DecryptDate(LastRunDateValue) > Format(Date.Now, "yyyyMMdd") Then
                    WriteRegistry(Microsoft.Win32.Registry.ClassesRoot, TrailTimesKeyName, InstallDate, InstallDate)
                    Return 0
                End If
            End If

            'update the reg value to the current date
            SetLastUseDate()
            'Decrypt the value in registry
            strFirstRunDate = DecryptDate(FirstRunDateValue)
            ' yyyyMMdd becomes yyyy/MM/dd so that CDate can parse it.
            strFirstRunDate = strFirstRunDate.Insert(4, "/")
            strFirstRunDate = strFirstRunDate.Insert(7, "/")

            ' Today goes through the same text round trip, so both dates fall at midnight and
            ' DateDiff counts whole days.
            LastRunDate = CDate(Format(Date.Now, "yyyy/MM/dd"))
            FirstRunDate = CDate(strFirstRunDate)

            'Check if they have overdue
            If LastRunDate >= FirstRunDate Then
                Dim DayLeft As Integer

                DayLeft = MaxTrailTimes - DateDiff(DateInterval.Day, FirstRunDate, LastRunDate)
                ' After 12 days 30 - 12 = 18 is returned. On day 30 DayLeft is 0, so the trial
                ' ends on that day.
                If DayLeft > 0 Then Return DayLeft
            End If

            'Write the flag in registry
            WriteRegistry(Microsoft.Win32.Registry.ClassesRoot, TrailTimesKeyName, InstallDate, InstallDate)
            Return 0
        Catch ex As Exception
            'Errors, disable the tryout
            WriteRegistry(Microsoft.Win32.Registry.ClassesRoot, TrailTimesKeyName, InstallDate, InstallDate)
            Return 0
        End Try
    End Function

    Private Sub SetInstallDate()
        Dim TempDateLong As Long, TempDate As String

        ' The yyyyMMdd text is converted to Long implicitly. Eight digits stay below the UInt32
        ' limit used in EncryptDate.
        TempDateLong = Format(Date.Now, "yyyyMMdd")
        TempDate = EncryptDate(TempDateLong)
        WriteRegistry(Microsoft.Win32.Registry.ClassesRoot, TrailTimesKeyName, InstallDate, TempDate)
    End Sub

    Private Sub SetLastUseDate()
        Dim TempDateLong As Long, TempDate As String

        TempDateLong = Format(Date.Now, "yyyyMMdd")
        TempDate = EncryptDate(TempDateLong)
        WriteRegistry(Microsoft.Win32.Registry.ClassesRoot, TrailTimesKeyName, LastUseDate, TempDate)
    End Sub

    Private Function EncryptDate(ByVal DateValue As Long) As String
        Dim key As UInt32 = Convert.ToUInt32(conKeyNumber)          'uint = binary 32 bits
        Dim val As UInt32 = Convert.ToUInt32(DateValue)             'uint = binary 32 bits
        Dim XTEA As New CDkeyLib.XTea

        EncryptDate = XTEA.EncryptString(key, val, MyRegistry.conKeyName)
        Return XTEA.EncryptString(key, val, MyRegistry.conKeyName)
    End Function

    Private Function DecryptDate(ByVal LongValue As String) As String
        ' Only a 20-character value is decrypted. It must be conKeyNumber followed by exactly 8
        ' characters, or else a fixed fallback is returned. Any other length is parsed as a
        ' number, and non-numeric text throws, which GetTrialDaysLeft treats as an ended trial.
        If LongValue.Length = 20 Then
            Dim XTEA As New CDkeyLib.XTea
            Dim Str As String

            Str = XTEA.DecryptString(LongValue, MyRegistry.conKeyName)
            If Str.StartsWith(conKeyNumber) AndAlso (Str.Length - conKeyNumber.Length) = 8 Then
                Return Str.Substring(conKeyNumber.Length)
            Else
                Return "10010101"
            End If
        Else
            Return CDbl(LongValue) / 6 - 27314908
        End If

    End Function

End Module
