' Zips a company's data folder into a backup archive, and unpacks such an archive back into the
' software's Data folder. Button1_Click checks the file name and target folder, takes the folder
' two levels above SharedFunctions.DatabasePath, and passes it to zipFiles, which gathers paths
' through getFilesList, ProcessDirectory and ProcessFile and writes each file as an entry.
' RestoreFile empties Data\temp, extracts there with Unzip, which checks every entry with
' EnsureEntryInsideFolder, then CheckCopyBackupFile copies the first extracted folder into Data
' and returns its .eac path. Option Strict Off lets Boolean, Object and numeric values convert
' implicitly in several places below.
Option Strict Off
Option Explicit On 

Imports System.IO
Imports ICSharpCode.SharpZipLib.Checksum
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Zip

Public Class BackupFrm

	Public Sub New()
		MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Opens the folder picker at the folder already typed and writes a new path back only when the
    ''' user confirms with OK.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim objFolder As New FolderBrowserDialog

        objFolder.SelectedPath = TextBox2.Text.Trim
        If objFolder.ShowDialog() = DialogResult.OK Then
            TextBox2.Text = objFolder.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' A name that FormatCompanyName shortens is treated as containing invalid characters; only the
    ''' lengths of the trimmed text before and after are compared.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If SharedFunctions.FormatCompanyName(TextBox1.Text.Trim).length() < TextBox1.Text.Trim.Length() Then
            System.Windows.Forms.MessageBox.Show("File name contains invalid character!", _
        "Backup", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' The dialog closes with OK only after a backup, so it stays open after the warning.
            Me.DialogResult = System.Windows.Forms.DialogResult.None
        Else
            If System.IO.Directory.Exists(TextBox2.Text.Trim) Then
                ' EndsWith returns a Boolean, and under Option Strict Off comparing it with 0 is
                ' True when the path lacks a trailing backslash, since False converts to 0.
                If TextBox2.Text.Trim.EndsWith("\") = 0 Then
                    TextBox2.Text = TextBox2.Text.Trim & "\"
                End If
                ' An existing archive is replaced only after Yes. File.Create in zipFiles
                ' overwrites it, while No leaves the dialog open.
                If System.IO.File.Exists(TextBox2.Text.Trim & TextBox1.Text.Trim) Then
                    Dim dia As DialogResult = System.Windows.Forms.MessageBox.Show("'" & TextBox2.Text.Trim & _
                                                        TextBox1.Text.Trim & "' already exists. Do you want to replace it?", _
                    "Backup", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                    If dia = DialogResult.Yes Then
                        Dim companyFolder As String
                        companyFolder = SharedFunctions.DatabasePath
                        ' Each cut drops the last segment after a backslash, or a slash as Mono's
                        ' file dialog hands them, so two cuts go two levels up. For example,
                        ' "C:\A\B\C\x" gives "C:\A\B".
                        companyFolder = companyFolder.Substring(0, companyFolder.LastIndexOfAny("\/".ToCharArray()))
                        companyFolder = companyFolder.Substring(0, companyFolder.LastIndexOfAny("\/".ToCharArray()))

                        ' The wait cursor is set on the main form, not on this dialog, and is
                        ' restored once zipFiles returns.
                        MainFrm.getSingletonObject.Cursor = Cursors.WaitCursor

                        zipFiles(companyFolder, TextBox2.Text.Trim & TextBox1.Text.Trim)
                        MainFrm.getSingletonObject.Cursor = Cursors.Default
                        Me.DialogResult = System.Windows.Forms.DialogResult.OK
                    Else
                        Me.DialogResult = System.Windows.Forms.DialogResult.None
                    End If
                Else
                    ' Same steps as the Yes branch above, for a target file that does not yet
                    ' exist.
                    Dim companyFolder As String
                    companyFolder = SharedFunctions.DatabasePath
                    companyFolder = companyFolder.Substring(0, companyFolder.LastIndexOfAny("\/".ToCharArray()))
                    companyFolder = companyFolder.Substring(0, companyFolder.LastIndexOfAny("\/".ToCharArray()))

                    MainFrm.getSingletonObject.Cursor = Cursors.WaitCursor

                    zipFiles(companyFolder, TextBox2.Text.Trim & TextBox1.Text.Trim)
                    MainFrm.getSingletonObject.Cursor = Cursors.Default
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                End If
            Else
                ' A missing target folder keeps the dialog open so the user can correct the path.
                System.Windows.Forms.MessageBox.Show("Path '" & TextBox2.Text.Trim & "' does not exist!")
                Me.DialogResult = System.Windows.Forms.DialogResult.None
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds each file path first, then each subfolder path followed by its contents. For folder D
    ''' holding file a and subfolder S with file b, the list gains D\a, D\S, D\S\b. Folder paths are
    ''' later skipped by zipFiles' File.Exists test, so empty folders do not reach the archive.
    ''' </summary>
    Public Sub ProcessDirectory(ByVal targetDirectory As String, ByRef fileList As ArrayList)
        ' Process the list of files found in the directory.
        Dim fileEntries As String() = Directory.GetFiles(targetDirectory)
        Dim fileName As String
        For Each fileName In fileEntries
            ProcessFile(fileName, fileList)
        Next fileName

        ' Recurse into subdirectories of this directory.
        Dim subdirectoryEntries As String() = Directory.GetDirectories(targetDirectory)
        Dim subdirectory As String
        For Each subdirectory In subdirectoryEntries
            fileList.Add(subdirectory)
            ProcessDirectory(subdirectory, fileList)
        Next subdirectory
    End Sub 'ProcessDirectory


    ''' <summary>
    ''' Appends the path unchanged; getFilesList and ProcessDirectory both call it so files are
    ''' collected the same way.
    ''' </summary>
    Public Sub ProcessFile(ByVal path As String, ByRef fileList As ArrayList)
        fileList.Add(path)
    End Sub


    ''' <summary>
    ''' Returns Nothing for an empty path. Directory.GetFileSystemEntries throws for a missing
    ''' folder, and since zipFiles calls this outside its Try, that exception leaves zipFiles.
    ''' </summary>
    Public Function getFilesList(ByVal inPath As String) As ArrayList
        Dim fileList As New ArrayList
        Dim entry As String
        If inPath.Length < 1 Then
            Return Nothing
        End If
        Dim entryList As String() = IO.Directory.GetFileSystemEntries(inPath)
        For Each entry In entryList
            If IO.File.Exists(entry) Then
                ProcessFile(entry, fileList)
            ElseIf IO.Directory.Exists(entry) Then
                ProcessDirectory(entry, fileList)
            Else
                ' An entry that is neither a file nor a folder is reported and left out of the
                ' list.
                MsgBox("'" & entry & "' is not a valid file or directory.")
            End If
        Next entry

        Return fileList
    End Function

    Private Function zipFiles(ByVal inPath As String, ByVal zipFileName As String) As Boolean
        Dim outFile As ZipOutputStream
        If inPath.Length < 1 Or zipFileName.Length < 1 Then
            Return False
        End If
        Dim FilesList As Object = getFilesList(inPath)
        Dim folderOffset As String
        ' Entry names are made relative to the parent of inPath, so the archive's top folder is
        ' inPath's last segment. With inPath "C:\A\B", folderOffset is "C:\A" and "C:\A\B\x.eac"
        ' becomes entry "B\x.eac" after removing 4 + 1 characters. CheckCopyBackupFile relies on
        ' that top folder.
        folderOffset = inPath.Substring(0, inPath.LastIndexOfAny("\/".ToCharArray()))
        Dim crc As New Crc32
        Try
            outFile = New ZipOutputStream(File.Create(zipFileName))
            ' Sets SharpZipLib's compression level, on its 0 to 9 scale.
            outFile.SetLevel(6)
            Dim filePath As String
            For Each filePath In FilesList
                If IO.File.Exists(filePath) = True Then
                    Dim finalLength As Integer
                    Using st As IO.FileStream = IO.File.OpenRead(filePath)
                    ' Each file is read whole into one buffer. A length beyond Integer.MaxValue
                    ' overflows here, and the Catch below reports it once the file is closed.
                    finalLength = CType(st.Length, Integer)
                    ' An empty file still gets an entry, with size 0 and the checksum of no data,
                    ' and nothing is written after it.
                    If finalLength = 0 Then
                        Dim checkEntry As New ZipEntry(filePath.Remove(0, folderOffset.Length + 1))
                        checkEntry.DateTime = DateTime.Now
                        checkEntry.Size = 0
                        st.Close()
                        crc.Reset()
                        ' After Reset the checksum holds the value for empty input, which is what
                        ' a zero-length entry needs.
                        checkEntry.Crc = crc.Value
                        outFile.PutNextEntry(checkEntry)
                    Else
                        Dim buffer(finalLength - 1) As Byte
                        st.Read(buffer, 0, buffer.Length)
                        Dim checkEntry As New ZipEntry(filePath.Remove(0, folderOffset.Length + 1))
                        checkEntry.DateTime = DateTime.Now
                        ' Size and Crc are set before PutNextEntry so the entry header carries
                        ' them; the file is closed before the data is written to the archive.
                        checkEntry.Size = st.Length
                        st.Close()
                        crc.Reset()
                        crc.Update(buffer)
                        checkEntry.Crc = crc.Value
                        outFile.PutNextEntry(checkEntry)
                        outFile.Write(buffer, 0, buffer.Length)
                    End If
                    End Using
                End If
            Next
        Catch ex As Exception
            ' Any failure while reading or writing is shown, and the partial archive is finished
            ' and closed so its file is released before returning False.
            System.Windows.Forms.MessageBox.Show(ex.Message, "Backup", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            If Not outFile Is Nothing Then
                outFile.Finish()
                outFile.Close()
            End If
            Return False
        End Try
        ' Finish writes the archive's closing directory, and Close releases the file created
        ' above.
        outFile.Finish()
        outFile.Close()
        System.Windows.Forms.MessageBox.Show("Backup completed successfully.", _
                "Backup", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Return True
    End Function

    ''' <summary>
    ''' Entries are read one after another from the archive stream, and each name is checked against
    ''' the destination before anything is created for it.
    ''' </summary>
    Private Function Unzip(ByVal strSource As String, ByVal strDestFolder As String) As Boolean
        Dim tmpEntry As ZipEntry
        Dim tmpStream As FileStream
        Dim myStreamRead As ZipInputStream
        Dim Writer As BinaryWriter
        If strDestFolder.EndsWith("\") = 0 Then
            strDestFolder = strDestFolder & "\"
        End If
        Dim path As String
        Try
            myStreamRead = New ZipInputStream(File.OpenRead(strSource))
            tmpEntry = myStreamRead.GetNextEntry()
            While Not tmpEntry Is Nothing
                EnsureEntryInsideFolder(strDestFolder, tmpEntry.Name)
                ' Directory entries only create their folder; a trailing backslash is trimmed from
                ' the name first.
                If tmpEntry.IsDirectory And Not File.Exists(strDestFolder & tmpEntry.Name) Then
                    Directory.CreateDirectory(strDestFolder & tmpEntry.Name.TrimEnd("\"c))
                Else
                    ' Names separated by backslashes or, as Mono writes them, slashes get their
                    ' parent folder created here. An index of 0 or -1 means there is no folder part.
                    Dim separatorIndex As Object = tmpEntry.Name.LastIndexOfAny(New Char() {"\"c, "/"c})
                    If separatorIndex > 0 Then
                        path = tmpEntry.Name.Substring(0, separatorIndex)
                        If Not Directory.Exists(strDestFolder & path & "\") Then
                            Directory.CreateDirectory(strDestFolder & path)
                        End If
                    End If
                    tmpStream = File.Create(strDestFolder & tmpEntry.Name)
                    Writer = New BinaryWriter(tmpStream)
                    ' The size comes from the entry header. Zero means the file is created empty
                    ' and closed at once, without reading.
                    Dim size As Integer = CInt(tmpEntry.Size)
                    If size = 0 Then
                        Writer.Close()
                        tmpStream.Close()
                    Else
                        ' The upper bound of 4096 gives a buffer of 4097 bytes. The loop writes
                        ' each chunk, and the last Read returning 0 writes nothing and ends the
                        ' loop.
                        Dim data(4096) As Byte
                        Do
                            size = myStreamRead.Read(data, 0, data.Length)
                            Writer.Write(data, 0, size)
                        Loop Until size <= 0
                        Writer.Close()
                        tmpStream.Close()
                    End If
                End If
                tmpEntry = myStreamRead.GetNextEntry
            End While
        Catch ex As Exception
            ' Every failure, including the IOException from EnsureEntryInsideFolder, is reported
            ' as an invalid backup, and open streams are closed before returning False.
            System.Windows.Forms.MessageBox.Show("This backup file is invalid!", "Restore", _
                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            If Not myStreamRead Is Nothing Then
                myStreamRead.Close()
            End If
            If Not tmpStream Is Nothing Then tmpStream.Close()
            Return False
        End Try
        myStreamRead.Close()
        Return True
    End Function

    ''' <summary>
    ''' Both paths are resolved with GetFullPath, which removes ".." segments, and the entry must
    ''' begin with the destination, ignoring case. With destination "C:\S\Data\temp\" and entry
    ''' "..\x", the target resolves to "C:\S\Data\x", so the exception stops extraction. The
    ''' trailing backslash Unzip adds keeps a sibling such as "temp2" from passing.
    ''' </summary>
    Private Sub EnsureEntryInsideFolder(ByVal destFolder As String, ByVal entryName As String)
        Dim fullDest As String = System.IO.Path.GetFullPath(destFolder)
        Dim target As String = System.IO.Path.GetFullPath(System.IO.Path.Combine(fullDest, entryName))
        If Not target.StartsWith(fullDest, StringComparison.OrdinalIgnoreCase) Then
            Throw New IOException("Archive entry '" & entryName & "' lies outside the destination folder.")
        End If
    End Sub

    ''' <summary>
    ''' Returns the full path of the restored .eac file, or the string "Null" when the temp folder,
    ''' extraction or copy fails, or the user declines to replace. The parent form's cursor is reset
    ''' on every path out.
    ''' </summary>
    Public Function RestoreFile(ByVal backupFilePath As String, ByVal softwareDirectory As String, ByRef parentform As Form) As String
        parentform.Cursor = Cursors.WaitCursor

        Try
            ' Temp is wiped and recreated so it holds only this archive's contents, since
            ' CheckCopyBackupFile takes the first folder it finds there.
            If System.IO.Directory.Exists(softwareDirectory & "\Data\temp\") Then
                System.IO.Directory.Delete(softwareDirectory & "\Data\temp\", True)
            End If
            System.IO.Directory.CreateDirectory(softwareDirectory & "\Data\temp\")
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, "Restore", _
                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            parentform.Cursor = Cursors.Default
            Return "Null"
        End Try

        If Not Unzip(backupFilePath, softwareDirectory & "\Data\temp\") Then
            parentform.Cursor = Cursors.Default
            Return "Null"
        End If

        Dim copyResult As String
        copyResult = CheckCopyBackupFile(softwareDirectory)

        parentform.Cursor = Cursors.Default

        ' CheckCopyBackupFile returns "1" when replacing is declined and "2" when the backup is
        ' invalid; both become "Null" for the caller.
        Select Case copyResult
            Case "2"
                Return "Null"
            Case "1"
                Return "Null"
            Case Else
                Return copyResult
        End Select
    End Function

    Private Function CheckCopyBackupFile(ByVal softwareDirectory As String) As String
        Dim dirStrings() As String
        Dim strFolder As String

        ' Only the first folder in temp is used, and its name becomes the company folder name. An
        ' archive with no top-level folder is invalid.
        dirStrings = IO.Directory.GetDirectories(softwareDirectory & "\Data\temp\")
        If dirStrings.Length = 0 Then
            System.Windows.Forms.MessageBox.Show("This backup file is invalid!", "Restore", _
                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' The Integer 2 is returned as the String "2", which Option Strict Off allows.
            Return 2
        End If
        strFolder = dirStrings(0)
        ' The folder's last segment, after either kind of separator, becomes the company folder
        ' name under Data.
        Dim LoadName As Object = strFolder.Substring(strFolder.LastIndexOfAny(New Char() {"\"c, "/"c}) + 1)

        ' The folder must hold at least one .eac file directly inside it; the first one found
        ' names the returned path.
        dirStrings = System.IO.Directory.GetFiles(strFolder & "\", "*.eac")
        If dirStrings.Length() > 0 Then
            Try
                If System.IO.Directory.Exists(softwareDirectory & "\Data\" & LoadName) Then
                    If System.Windows.Forms.MessageBox.Show("'" & LoadName & _
                        "' already exists. Do you want to replace it?", "Restore", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> DialogResult.Yes Then
                        ' Declining leaves the extracted files in temp; the next RestoreFile
                        ' deletes them before extracting.
                        Return 1
                    End If
                End If
                ' Temp is deleted only after the copy returns, so a copy failure jumps to the
                ' Catch below with temp still in place.
                Call SharedFunctions.DirectoryCopy(strFolder, softwareDirectory & "\Data\" & LoadName)
                System.IO.Directory.Delete(softwareDirectory & "\Data\temp\", True)
                Dim EACFile As String
                EACFile = dirStrings(0).Substring(dirStrings(0).LastIndexOfAny(New Char() {"\"c, "/"c}) + 1)
                ' For softwareDirectory "C:\S", LoadName "B" and file "x.eac", this returns
                ' "C:\S\Data\B\x.eac".
                Return softwareDirectory & "\Data\" & LoadName & "\" & EACFile
            Catch ex As Exception
                System.Windows.Forms.MessageBox.Show("This backup file is invalid!", "Restore", _
                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return 2
            End Try
        Else
            System.Windows.Forms.MessageBox.Show("This backup file is invalid!", "Restore", _
                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return 2
        End If
    End Function

    Private Sub BackupFrm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' F1 opens the help file in the software folder at its how-to page.
        If e.KeyValue = Keys.F1 Then
            System.Windows.Forms.Help.ShowHelp(Me, SharedFunctions.SoftwarePath & "\DoMyAccountingHelp.chm", "HowTos.htm")
        End If
    End Sub
End Class
