' Handles the main window's task list, opening and closing companies, backup and restore, and the
' hover effect of a side list. The new, open and restore menu paths ask for confirmation when a
' company is loaded, close every MDI child through CloseMDIChildren, and then reach OpenCompany.
' OpenCompany reads the company header, builds a fresh account list, creates the hidden child
' windows and the visible navigator, and ends by calling InitializeListview1. InitializeListview1
' fills both the side ListView1 and the task window's list from one task table and may show modal
' reminders. The TaskReminder value in the first company-info row drives MenuItem35's check mark.
Imports ADODB
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports System.Linq
Imports BelnoNor.CustomGridView

Partial Public Class MainFrm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the side list and the task window list from AccountList's TaskTable, so AccountList
    ''' and TaskListMDIChild must already exist. OpenCompany calls it only after creating both.
    ''' </summary>
    Private Sub InitializeListview1()
        ListView1.BeginUpdate()
        ListView1.Items.Clear()
        TaskListMDIChild.ListView1.Items.Clear()
        Dim tbl As DataTable = AccountList.TasksDataset.Tables("TaskTable")

        ' The reminder menu check follows the stored "On"/"Off" text in the first company-info
        ' row. Any value other than "On" leaves the menu item unchecked.
        If TAccountList.getSingletonObject().CompanyInfoDataset.Tables(0).Rows(0)("TaskReminder") = "On" Then
            MenuItem35.Checked = True
        Else
            MenuItem35.Checked = False
        End If

        Dim i As Integer
        For i = 0 To tbl.Rows.Count - 1
            Dim Item As New ListViewItem()
            ' The side list shows two columns: the due date as dd/MM/yyyy, then the subject. The
            ' task number goes in Tag so the double-click and reminder code can find the task
            ' again.
            Item.Text = Format(CType(tbl.Rows(i)("DueDate"), DateTime), "dd/MM/yyyy")
            Item.SubItems.Add(tbl.Rows(i)("Subject"))
            Item.Tag = tbl.Rows(i)("Number")

            ListView1.Items.Add(Item)
            ' A task with a non-empty DateCompleted is drawn struck through, and an open task is
            ' drawn in the regular style.
            If tbl.Rows(i)("DateCompleted") <> "" Then
                Item.Font = New Font("Arial", 8.25, FontStyle.Strikeout, GraphicsUnit.Point, CType(0, Byte))
            Else
                Item.Font = New Font("Arial", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            End If

            ' The clone copies the item's subitems and font, including any strikeout. SubItems(1),
            ' which held the subject, is overwritten with the due date. The task window's columns
            ' therefore run: number, due date, subject, assignee, assigned date, location,
            ' importance, completed date, notes.
            Dim Item2 As ListViewItem = Item.Clone()
            Item2.Text = tbl.Rows(i)("Number")
            Item2.SubItems(1).Text = Format(CType(tbl.Rows(i)("DueDate"), DateTime), "dd/MM/yyyy")
            Item2.SubItems.Add(tbl.Rows(i)("Subject"))
            Item2.SubItems.Add(tbl.Rows(i)("Assignedto"))
            Item2.SubItems.Add(Format(CType(tbl.Rows(i)("AssignedDate"), DateTime), "dd/MM/yyyy"))
            Item2.SubItems.Add(tbl.Rows(i)("Location"))
            Item2.SubItems.Add(tbl.Rows(i)("Importance"))
            If tbl.Rows(i)("DateCompleted") <> "" Then
                Item2.SubItems.Add(Format(CType(tbl.Rows(i)("DateCompleted"), DateTime), "dd/MM/yyyy"))
            Else
                Item2.SubItems.Add("")
            End If
            Dim text As String = tbl.Rows(i)("Notes").ToString()
            ' Notes longer than 20 characters are cut for display. A 25-character note shows its
            ' first 20 characters plus "...", making 23 characters, while a note of exactly 20
            ' characters is shown whole.
            If text.Length > 20 Then
                text = text.Substring(0, 20) + "..."
            End If
            Item2.SubItems.Add(text)
            Item2.Tag = tbl.Rows(i)("Number")
            TaskListMDIChild.ListView1.Items.Add(Item2)

            ' A task due today or earlier that has no completion date counts as overdue, so a task
            ' due today is already coloured in both lists. The reminder loop below finds overdue
            ' items again by this colour.
            If tbl.Rows(i)("DueDate") <= DateTime.Today And tbl.Rows(i)("DateCompleted") = "" Then
                Item.ForeColor = OverDueTaskColor
                Item2.ForeColor = OverDueTaskColor
            End If
        Next
        ' The sorters are given the index of the due-date column: 0 in the side list and 1 in the
        ' task window.
        ListView1.ListViewItemSorter = New ListViewItemComparer(0)
        ListView1.Sort()
        TaskListMDIChild.ListView1.ListViewItemSorter = New ListViewItemComparer(1)
        TaskListMDIChild.ListView1.Sort()

        ' The grey "Create new..." entry carries Tag "N" instead of a task number.
        Dim Item3 As New ListViewItem()
        Item3.Text = "Create new..."
        Item3.ForeColor = Color.Gray
        Item3.Tag = "N"
        TaskListMDIChild.ListView1.Items.Add(Item3)

        ' Reminders run only after EndUpdate so the list is drawn before any modal dialog appears.
        ListView1.EndUpdate()

        If MenuItem35.Checked Then
            ' Each overdue item in the side list gets its own modal reminder. If RadioButton1 is
            ' unchecked when a dialog closes, reminders are switched off and the rest are skipped.
            ' This changes only the menu check; the stored TaskReminder value is not written here.
            For i = 0 To ListView1.Items.Count - 1
                If ListView1.Items(i).ForeColor.ToString() = OverDueTaskColor.ToString() Then
                    Dim reminderForm As TaskReminderFrm = New TaskReminderFrm(CStr(ListView1.Items(i).Tag))
                    reminderForm.Label1.Text = "Task '" & ListView1.Items(i).Tag & " " & ListView1.Items(i).SubItems(1).Text & "' is due!"
                    reminderForm.ShowDialog()
                    If reminderForm.RadioButton1.Checked Then
                        MenuItem35.Checked = True
                    Else
                        MenuItem35.Checked = False
                        Exit For
                    End If
                End If
            Next

        End If
    End Sub

    ''' <summary>
    ''' Flips the menu check and the stored TaskReminder text together, then saves the company info
    ''' so the setting holds the next time a company is opened.
    ''' </summary>
    Private Sub MenuItem35_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem35.Click
        Dim info As DataTable = TAccountList.getSingletonObject().CompanyInfoDataset.Tables(0)
        If MenuItem35.Checked Then
            MenuItem35.Checked = False
            info.Rows(0)("TaskReminder") = "Off"
        Else
            MenuItem35.Checked = True
            info.Rows(0)("TaskReminder") = "On"
        End If
        TAccountList.getSingletonObject().SaveCompanyInfo()
    End Sub

    Private Sub TextBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.DoubleClick
        ShowTaskSetup()

    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyValue = Keys.Enter Then
            ShowTaskSetup()
        End If
    End Sub

    ''' <summary>
    ''' Tab with typed text opens the setup dialog. With an empty box, Tab moves focus to the task
    ''' list.
    ''' </summary>
    Private Sub TextBox1_TabKeyPressed(ByVal forward As Boolean) Handles TextBox1.TabKeyPressed
        If TextBox1.Text.Trim() <> "" Then
            ShowTaskSetup()
        Else
            ListView1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Clears the "Type in new task" placeholder on entry. TextBox1_Leave puts it back when the box
    ''' is left empty.
    ''' </summary>
    Private Sub TextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus
        If TextBox1.Text = "Type in new task" Then
            TextBox1.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Passes the trimmed text to a new task setup dialog as its starting text. After the modal
    ''' dialog closes, it restores the placeholder and moves focus to the list.
    ''' </summary>
    Private Sub ShowTaskSetup()
        Dim setupForm As TaskSetupFrm = New TaskSetupFrm
        setupForm.TextBox1.Text = TextBox1.Text.Trim()
        setupForm.ShowDialog()
        TextBox1.Text = "Type in new task"
        ListView1.Focus()
    End Sub

    Private Sub TextBox1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Leave
        If TextBox1.Text.Trim() = "" Then
            TextBox1.Text = "Type in new task"
        End If
    End Sub

    ''' <summary>
    ''' Opens the setup dialog in modify mode for the first selected task, using the task number
    ''' held in the item's Tag.
    ''' </summary>
    Public Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        If ListView1.SelectedItems.Count > 0 Then
            Dim setupForm As TaskSetupFrm = New TaskSetupFrm()
            setupForm.ModifyTask(CStr(ListView1.SelectedItems(0).Tag))
            setupForm.ShowDialog()
            TextBox1.Text = "Type in new task"
            ListView1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Toggles Panel1 and keeps the menu check in step. The MDI children are then laid out again
    ''' because the space left for them has changed.
    ''' </summary>
    Private Sub MenuItem38_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem38.Click
        If Panel1.Visible Then
            Panel1.Visible = False
            MenuItem38.Checked = False
        Else
            Panel1.Visible = True
            MenuItem38.Checked = True
        End If
        AdjustMDIChildrenSize(Nothing)
    End Sub

    ''' <summary>
    ''' The button and the menu item share one toggle so the panel and the check mark never
    ''' disagree.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        MenuItem38_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Keeps MenuItem64's check in step with the navigator however it was shown or hidden.
    ''' </summary>
    Private Sub NavigatorMDIChild_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NavigatorMDIChild.VisibleChanged
        If NavigatorMDIChild.Visible Then
            MenuItem64.Checked = True
        Else
            MenuItem64.Checked = False
        End If
    End Sub

    Private Sub MenuItem43_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem43.Click
        If ToolBar1.Visible Then
            ToolBar1.Visible = False
            MenuItem43.Checked = False
        Else
            ToolBar1.Visible = True
            MenuItem43.Checked = True
        End If
        AdjustMDIChildrenSize(Nothing)
    End Sub

    ''' <summary>
    ''' The confirmation appears only when the account list holds objects, which is how this code
    ''' tells that a company is loaded.
    ''' </summary>
    Private Sub MenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem8.Click
        If (TAccountList.getObjects().Count > 0) Then
            If (MessageBox.Show("This operation will close the current Company. Do you want to continue?", "New Company", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> DialogResult.Yes) Then
                Return
            End If
        End If

        If (CloseMDIChildren()) Then
            Me.ListView1.Items.Clear()

            Dim newCompanyForm As SetupForm = New SetupForm(SoftwarePath, "NewCompany")
            newCompanyForm.StartPosition = FormStartPosition.CenterParent
            ' Cancelling the new-company setup leads to the open dialog, not to an empty main
            ' window.
            Select Case newCompanyForm.ShowDialog()
                Case DialogResult.OK
                    OpenCompany(newCompanyForm.NewCompanyPath)
                Case Else
                    ShowOpenDialog()
            End Select
        End If
    End Sub

    Private Sub MenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem9.Click
        If (TAccountList.getObjects().Count > 0) Then
            If (MessageBox.Show("This operation will close the current Company. Do you want to continue?", "Open Company", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> DialogResult.Yes) Then
                Return
            End If
        End If

        If (CloseMDIChildren()) Then
            Me.ListView1.Items.Clear()
            ' RestoreDirectory puts the process's current directory back after the dialog, so
            ' later relative paths are unaffected by where the user browsed.
            OpenFileDialog1.InitialDirectory = SoftwarePath + "\Data\"
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.Filter = "DoMy Accounting Files (*.eac)|*.eac"
            OpenFileDialog1.RestoreDirectory = True
            Select Case OpenFileDialog1.ShowDialog()
                Case DialogResult.OK
                    OpenCompany(Me.OpenFileDialog1.FileName)
                Case Else
                    ShowOpenDialog()
            End Select
        End If
    End Sub

    Private Sub MenuItem15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem15.Click
        If (CloseMDIChildren()) Then
            ShowOpenDialog()
        End If
    End Sub

    ''' <summary>
    ''' Returns False and stops as soon as a child is still visible after Close, which happens when
    ''' that child cancels its own closing. Any children not yet closed are then left open.
    ''' </summary>
    Function CloseMDIChildren() As Boolean
        Me.SuspendLayout()
        Dim ChildForm As Form = Nothing
        While (Not IsNothing(Me.ActiveMdiChild))
            ChildForm = Me.ActiveMdiChild
            ChildForm.Close()
            If (ChildForm.Visible) Then
                Me.ResumeLayout()
                Return False
            End If
        End While
        'close mdi children
        Dim ChildFormArray As Form()
        ' Children that remain once there is no active one are disposed directly, without Close.
        ' The account list and window title are reset only after every child is gone.
        ChildFormArray = Me.MdiChildren()

        Dim i As Integer
        For i = 0 To ChildFormArray.Length - 1 Step 1
            ChildForm = ChildFormArray(i)
            ChildForm.Dispose()
        Next i
        TAccountList.getObjects().Clear()
        Me.Text = "DoMy Accounting"
        Me.Refresh()
        Me.ResumeLayout()
        Return True
    End Function

    ''' <summary>
    ''' Callers must have closed the previous company first; this method opens the file at cname
    ''' without asking about unsaved work.
    ''' </summary>
    Sub OpenCompany(ByVal cname As String)
        Me.Cursor = Cursors.WaitCursor
        ' DatabasePath is the DB folder beside the company file, so "C:\Acct\Data\Shop\Shop.eac"
        ' gives "C:\Acct\Data\Shop\DB\". cname is cut at its last backslash, or slash where Mono's
        ' file dialog hands one.
        DatabasePath = cname.Substring(0, cname.LastIndexOfAny("\/".ToCharArray())) & "\DB\"
        ' DatabasePath is assigned before this check, so it keeps the new value even when the
        ' folder is missing and the method returns.
        If Not System.IO.Directory.Exists(DatabasePath) Then
            'no data were found
            MessageBox.Show("Company data files not found!")
            Me.Cursor = Cursors.Default
            ShowOpenDialog()
            Return
        End If

        'Open company
        '----Get company name--
        Dim dsHeader As DataSet = New DataSet()
        Try
            ' Any failure reading the company file or its first row's CompanyName lands in the
            ' catch block. That block reports the file as invalid and returns before any account
            ' list or child window is created.
            dsHeader.ReadXml(cname, XmlReadMode.Auto)
            Me.CompanyTable = dsHeader.Tables(0)

            Me.Text = dsHeader.Tables(0).Rows(0)("CompanyName") & " - DoMy Accounting"
        Catch se As Exception
            MessageBox.Show("'" + cname + "' is not a valid DoMy Accounting file!")
            Me.Cursor = Cursors.Default
            ShowOpenDialog()
            Return
        End Try

        Me.SuspendLayout()

        ' The old account objects are dropped and a new TAccountList is built before any child
        ' window is created, so each child sees only this company's data.
        TAccountList.getObjects().Clear()
        AccountList = New TAccountList()

        Dim ds2 As DataSet = New DataSet()
        ' Stores cname in the first field of loc.eal so the last opened company is remembered.
        ' Failures are ignored, so a missing or unreadable loc.eal never stops the open.
        Try
            ds2.ReadXml(SoftwarePath + "\loc.eal")
            ds2.Tables(0).Rows(0)(0) = cname
            ds2.WriteXml(SoftwarePath + "\loc.eal")
        Catch ex As Exception

        End Try

        ' Nine working windows are created hidden with manual placement, so AdjustMDIChildrenSize
        ' can set their bounds before any of them is shown.
        IncomingMDIChild = New IncomingFrm()
        IncomingMDIChild.MdiParent = Me
        IncomingMDIChild.WindowState = FormWindowState.Normal
        IncomingMDIChild.StartPosition = FormStartPosition.Manual
        IncomingMDIChild.Visible = False

        OutgoingMDIChild = New OutgoingFrm
        OutgoingMDIChild.MdiParent = Me
        OutgoingMDIChild.WindowState = FormWindowState.Normal
        OutgoingMDIChild.StartPosition = FormStartPosition.Manual
        OutgoingMDIChild.Visible = False

        ReportMDIChild = New ReportFrm
        ReportMDIChild.MdiParent = Me
        ReportMDIChild.WindowState = FormWindowState.Normal
        ReportMDIChild.StartPosition = FormStartPosition.Manual
        ReportMDIChild.Visible = False

        SetupMDIChild = New SetupForm(SoftwarePath, "ModifyCompany")
        SetupMDIChild.MdiParent = Me
        SetupMDIChild.WindowState = FormWindowState.Normal
        SetupMDIChild.StartPosition = FormStartPosition.Manual
        SetupMDIChild.Visible = False

        AssetTransferMDIChild = New AssetTransferFrm
        AssetTransferMDIChild.MdiParent = Me
        AssetTransferMDIChild.WindowState = FormWindowState.Normal
        AssetTransferMDIChild.StartPosition = FormStartPosition.Manual
        AssetTransferMDIChild.Visible = False

        GeneralJournalMDIChild = New GeneralJournalFrm
        GeneralJournalMDIChild.MdiParent = Me
        GeneralJournalMDIChild.WindowState = FormWindowState.Normal
        GeneralJournalMDIChild.StartPosition = FormStartPosition.Manual
        GeneralJournalMDIChild.Visible = False

        CRPrintMDIChild = New crPrint()
        CRPrintMDIChild.MdiParent = Me
        CRPrintMDIChild.WindowState = FormWindowState.Normal
        CRPrintMDIChild.StartPosition = FormStartPosition.Manual
        CRPrintMDIChild.Visible = False

        TaskListMDIChild = New TaskFrm()
        TaskListMDIChild.MdiParent = Me
        TaskListMDIChild.WindowState = FormWindowState.Normal
        TaskListMDIChild.StartPosition = FormStartPosition.Manual
        TaskListMDIChild.Visible = False

        SearchMDIChild = New SearchTransactionsFrm()
        SearchMDIChild.MdiParent = Me
        SearchMDIChild.WindowState = FormWindowState.Normal
        SearchMDIChild.StartPosition = FormStartPosition.Manual
        SearchMDIChild.Visible = False

        'adjust MDI children size
        AdjustMDIChildrenSize(Nothing)

        ' The navigator is the only child shown at once. Its layout is suspended while it is sized
        ' so it appears already fitted.
        NavigatorMDIChild = New CompanyNavigatorFrm()
        NavigatorMDIChild.SuspendLayout()
        NavigatorMDIChild.MdiParent = Me
        NavigatorMDIChild.WindowState = FormWindowState.Normal
        NavigatorMDIChild.StartPosition = FormStartPosition.Manual
        AdjustMDIChildrenSize(NavigatorMDIChild)
        NavigatorMDIChild.Visible = True
        NavigatorMDIChild.BringToFront()
        NavigatorMDIChild.ResumeLayout()

        Me.ResumeLayout()


        ' The cursor is reset before the task lists are filled because InitializeListview1 may
        ' open modal reminder dialogs.
        Me.Cursor = Cursors.Default
        InitializeListview1()
    End Sub

    Private Sub MenuItem19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem19.Click
        Dim aboutForm As AboutFrm = New AboutFrm()
        aboutForm.ShowDialog()
    End Sub


    ''' <summary>
    ''' Backup is refused while the incoming, outgoing, asset transfer or general journal window has
    ''' unsaved changes. The first such window is brought forward with a warning.
    ''' </summary>
    Private Sub MenuItem44_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem44.Click

        If (IncomingMDIChild.ModifiedFlag) Then
            IncomingMDIChild.BringToFront()
            MessageBox.Show("Please save the changes first.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        If (OutgoingMDIChild.ModifiedFlag) Then
            OutgoingMDIChild.BringToFront()
            MessageBox.Show("Please save the changes first.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        If (AssetTransferMDIChild.ModifiedFlag) Then
            AssetTransferMDIChild.BringToFront()
            MessageBox.Show("Please save the changes first.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        If (GeneralJournalMDIChild.ModifiedFlag) Then
            GeneralJournalMDIChild.BringToFront()
            MessageBox.Show("Please save the changes first.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        If (Not System.IO.Directory.Exists(SoftwarePath + "\Data\Backup\")) Then
            System.IO.Directory.CreateDirectory(SoftwarePath + "\Data\Backup\")
        End If

        Dim backupForm As BackupFrm = New BackupFrm()
        ' Proposes a backup name made from the formatted company name plus ".eab", placed in the
        ' Backup folder created above.
        backupForm.TextBox1.Text = SharedFunctions.FormatCompanyName(CompanyTable.Rows(0)("CompanyName")) & ".eab"
        backupForm.TextBox2.Text = SoftwarePath + "\Data\Backup"
        backupForm.ShowDialog()

    End Sub

    Private Sub MenuItem45_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem45.Click

        If (TAccountList.getObjects().Count > 0) Then
            If (MessageBox.Show("This operation will close the current Company. Do you want to continue?", "Restore", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> DialogResult.Yes) Then
                Return
            End If
        End If

        If (CloseMDIChildren()) Then
            Me.ListView1.Items.Clear()
            OpenFileDialog1.InitialDirectory = SoftwarePath + "\Data\Backup\"
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.Filter = "DoMy Accounting Backup Files (*.eab)|*.eab"
            OpenFileDialog1.RestoreDirectory = True
            Select Case OpenFileDialog1.ShowDialog()
                Case DialogResult.OK

                    Dim backupForm As BackupFrm = New BackupFrm()
                    ' RestoreFile returns the path of the company file to open, or the text
                    ' "Null". On "Null" nothing is opened and the open dialog is shown instead.
                    Dim filename As String = backupForm.RestoreFile(OpenFileDialog1.FileName, SoftwarePath, Me)

                    If filename = "Null" Then
                        ShowOpenDialog()
                    Else
                        Me.ListView1.Items.Clear()
                        OpenCompany(filename)
                        ' Only when the restored company opened: OpenCompany sets its DB folder and list.
                        If TAccountList.getObjects().Count > 0 AndAlso DatabasePath = filename.Substring(0, filename.LastIndexOf("\")) & "\DB\" Then
                            MessageBox.Show("Restore completed successfully.", "Restore", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    End If


                Case Else
                    ShowOpenDialog()
            End Select

        End If

    End Sub

    ''' <summary>
    ''' Moves focus away to Label2 unless item 4 or item 6 currently has a hover colour. This needs
    ''' at least seven items in the list.
    ''' </summary>
    Private Sub ListView2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView2.GotFocus

        If (ListView2.Items(4).BackColor.ToString() = ListView2.BackColor.ToString()) And (ListView2.Items(6).BackColor.ToString() = ListView2.BackColor.ToString()) Then
            Label2.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Every key is swallowed and focus sent to Label2, so the list can't be driven from the
    ''' keyboard.
    ''' </summary>
    Private Sub ListView2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView2.KeyDown
        Label2.Focus()
        e.Handled = True

    End Sub

    ''' <summary>
    ''' Makes ListView2 a hover menu. Any selection is cleared, focus returns to the active MDI
    ''' child, and the item under the pointer gets white text on a colour chosen by its index (0 to
    ''' 7). Items past index 7 get white text but keep their background.
    ''' </summary>
    Private Sub ListView2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView2.MouseMove

        If ListView2.SelectedItems.Count > 0 Then
            ListView2.SelectedItems(0).Selected = False
        End If

        If Not IsNothing(ActiveMdiChild) Then
            ActiveMdiChild.Focus()
        End If
        If Not IsNothing(ListView2.GetItemAt(e.X, e.Y)) Then
            For i As Integer = 0 To ListView2.Items.Count - 1
                If ListView2.Items(i) Is ListView2.GetItemAt(e.X, e.Y) Then
                    ListView2.GetItemAt(e.X, e.Y).ForeColor = Color.White
                    If i = 0 Then
                        ListView2.GetItemAt(e.X, e.Y).BackColor = Color.Green
                    ElseIf i = 1 Then
                        ListView2.GetItemAt(e.X, e.Y).BackColor = Color.Red
                    ElseIf i = 2 Then
                        ListView2.GetItemAt(e.X, e.Y).BackColor = Color.RoyalBlue
                    ElseIf i = 3 Then
                        ListView2.GetItemAt(e.X, e.Y).BackColor = Color.MediumBlue
                    ElseIf i = 4 Then
                        ListView2.GetItemAt(e.X, e.Y).BackColor = Color.Teal
                    ElseIf i = 5 Then
                        ListView2.GetItemAt(e.X, e.Y).BackColor = Color.SlateBlue
                    ElseIf i = 6 Then
                        ListView2.GetItemAt(e.X, e.Y).BackColor = Color.Orange
                    ElseIf i = 7 Then
                        ListView2.GetItemAt(e.X, e.Y).BackColor = Color.Tan
                    End If
                Else
                    ' Only items whose background differs from the list's own are reset, so
                    ' unchanged items are not repainted on each mouse move.
                    If ListView2.Items(i).BackColor.ToString() <> ListView2.BackColor.ToString Then
                        ListView2.Items(i).ForeColor = ListView2.ForeColor
                        ListView2.Items(i).BackColor = ListView2.BackColor
                    End If
                End If
            Next
        End If
    End Sub
End Class
