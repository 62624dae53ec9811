' Runs the main window's start-up and its commands. At launch the code shows only the registration
' form, hands control to an already running copy, or checks registration and then opens a company
' file, restores a backup or shows the open dialog. The entry, task, search, setup and navigator
' windows are child-form fields that are hidden and shown again rather than rebuilt, while the
' report window can be replaced. Most commands show their window in the same order:
' NormalizeMDIchild, make it visible, AdjustMDIChildrenSize, then bring it to front. The menus,
' ToolBar1 and the ListView2 navigation list reach the same handlers by index, so their item
' orders must stay in step.
Option Strict Off
Option Explicit On 
Partial Public Class MainFrm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' Shared, so other code can reach the form through the class without holding an instance.
    ''' </summary>
    Public Shared Function getSingletonObject() As MainFrm
        Return s
    End Function

#End Region

    ''' <summary>
    ''' Asks GetRunningInstance for another copy of this program. When there is one, that copy's
    ''' window is raised if it has a window, and this process ends with exit code 1 whether or not a
    ''' window was found.
    ''' </summary>
    Private Sub RuningDetect()
        Dim instance As Process = GetRunningInstance(Process.GetCurrentProcess.ProcessName)
        If Not instance Is Nothing Then
            Dim lHwnd As IntPtr = instance.MainWindowHandle
            ' Left at its default zero handle, so the comparison below skips a copy whose
            ' MainWindowHandle is zero, meaning it has no main window yet.
            Dim nohwnd As IntPtr
            If nohwnd.Equals(lHwnd) = False Then
                'first step,Maximize the window. 
                'This needs to be done before the SetForegroundWindow call.
                ShowWindow(lHwnd, 3)
                'Then we Set the focus.
                SetForegroundWindow(lHwnd)
            End If
            'Then make this application quit. now user come back to first running instance
            Environment.Exit(1)
        End If
    End Sub

    ''' <summary>
    ''' Only a first argument that trims to exactly "Register" selects the registration mode, and
    ''' the comparison is case-sensitive. In that mode the registration form is the whole program:
    ''' after the modal dialog closes, the process exits with code 1 and the main form never starts.
    ''' </summary>
    Private Sub RegistrationFormModeDetect()
        If Environment.GetCommandLineArgs.Length > 1 AndAlso Environment.GetCommandLineArgs(1).Trim = "Register" Then
            With New RegisterationFrm
                .StartPosition = FormStartPosition.CenterScreen
                .TopMost = True
                .ShowDialog()
            End With
            Environment.Exit(1)
        Else
            ' Any other launch goes through the single-instance check, which may end this process
            ' before the main form starts.
            RuningDetect()
        End If
    End Sub

    ''' <summary>
    ''' Sets SharedFunctions.SoftwarePath, which CDKeyTest, ShowOpenDialog and the help command
    ''' build paths from, and fills ListView2 with the navigation items.
    ''' </summary>
    Private Sub InitializeChildren()
        MS_JET.MsJetDetection()
        ListView1.ParentWindowType = "T1"
        ' The path is cut at its last backslash, or slash where Mono hands one. For example,
        ' "C:\App\bin\x.exe" becomes "C:\App\bin" and then "C:\App".
        Dim path As String = Environment.GetCommandLineArgs()(0).Trim
        path = path.Substring(0, path.LastIndexOfAny("\/".ToCharArray()))
        SharedFunctions.SoftwarePath = path
        ' Only a backslash "\bin" ending is removed, and the 4 removed characters are its length,
        ' so a program folder ending in "/bin" keeps that part.
        If SharedFunctions.SoftwarePath.EndsWith("\bin") = True Then
            SharedFunctions.SoftwarePath = SharedFunctions.SoftwarePath.Substring(0, SharedFunctions.SoftwarePath.Length - 4)
        End If
        ' Layout is held while the list is changed. ResumeLayout(False) then lets the held changes
        ' take effect without forcing an immediate layout pass.
        Me.SuspendLayout()
        ListView2.FullRowSelect = True
        ListView2.SmallImageList = ImageList2
        ' The single header is added with width -1 and then set to the list width less 6, so the
        ' one column spans the list.
        ListView2.Columns.Add("", -1, HorizontalAlignment.Left)
        ListView2.Columns(0).Width = ListView2.Width - 6
        ListView2.Font = New Font("Arial", 8.25!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
        ListView2.BackColor = Color.LightYellow
        ' Item order is the contract with ListView2_Click, which dispatches on item.Index, and
        ' each item's image index equals its position in ImageList2.
        ListView2.Items.Add("Incoming Funds", 0)
        ListView2.Items.Add("Outgoing Funds", 1)
        ListView2.Items.Add("Transfers", 2)
        ListView2.Items.Add("General Journal", 3)
        ListView2.Items.Add("Reports", 4)
        ListView2.Items.Add("Task List", 5)
        ListView2.Items.Add("Setup", 6)
        ListView2.Items.Add("Find", 7)
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' An unregistered copy with no trial days left gets a warning and then the registration
    ''' dialog. One with days left sees the welcome form first and gets the registration dialog only
    ''' if that form returns Yes. A registered copy skips both.
    ''' </summary>
    Private Sub CDKeyTest()
        Dim ret As DialogResult
        Dim frm As New RegisterationFrm
        If MyRegistry.IsRegistered() = False Then
            If MyRegistry.GetTrialDaysLeft() = 0 Then
                MsgBox("Your registration has expired!" & vbCrLf & _
                       "Please purchase DoMy Accounting.", 48)
                ret = frm.ShowDialog
            Else
                If (New WelcomeFrm).ShowDialog = DialogResult.Yes Then
                    ret = frm.ShowDialog
                End If
            End If
        End If
        ' The value is written only when the stored value is empty, so the first SoftwarePath
        ' recorded stays. What is written is whatever SharedFunctions.SoftwarePath holds at this
        ' point, so it must already be set when Load runs.
        If MyRegistry.getRegistry(Microsoft.Win32.Registry.ClassesRoot, "Micro Business Software", "SoftwarePath") = "" Then
            MyRegistry.WriteRegistry(Microsoft.Win32.Registry.ClassesRoot, "Micro Business Software", "SoftwarePath", SharedFunctions.SoftwarePath)
        End If
    End Sub

    ''' <summary>
    ''' Chooses how the session starts from the first command-line argument. A company file opens
    ''' directly, a backup is restored and then opened, and anything else leads to the open dialog.
    ''' The registration check always runs first.
    ''' </summary>
    Private Sub StartProgram()
        CDKeyTest()
        ' The toolbar height is saved here because AdjustMDIChildrenSize subtracts ToolBarHeight,
        ' not the live height, when the toolbar is visible.
        ToolBarHeight = ToolBar1.Height
        Dim filename As String
        ' Matching is by the raw trimmed ending and is case-sensitive, so "books.eac" opens but
        ' "BOOKS.EAC" falls through to the open dialog.
        If Environment.GetCommandLineArgs.Length > 1 AndAlso Environment.GetCommandLineArgs()(1).Trim.EndsWith("eac") Then
            OpenCompany(Environment.GetCommandLineArgs()(1).Trim)
        ElseIf Environment.GetCommandLineArgs.Length > 1 AndAlso Environment.GetCommandLineArgs()(1).Trim.EndsWith("eab") Then
            filename = (New BackupFrm).RestoreFile(Environment.GetCommandLineArgs()(1).Trim, SharedFunctions.SoftwarePath, Me)
            ' RestoreFile gives the literal string "Null" when nothing was restored, and the user
            ' is then sent to the open dialog.
            If filename = "Null" Then
                ShowOpenDialog()
            Else
                OpenCompany(filename)
                ' Only when the restored company opened: OpenCompany sets its DB folder and list.
                If TAccountList.getObjects().Count > 0 AndAlso DatabasePath = filename.Substring(0, filename.LastIndexOf("\")) & "\DB\" Then
                    MessageBox.Show("Restore completed successfully.", "Restore", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
        Else
            ShowOpenDialog()
        End If
    End Sub

    ''' <summary>
    ''' The dialog's first choice reopens the company folder read from loc.eal, table 0, row 0,
    ''' column 0. Any read failure, such as a missing file or no rows, leaves that text empty.
    ''' </summary>
    Private Sub ShowOpenDialog()
        Dim frm As New OpenDialog, dsloc As New DataSet
        Try
            dsloc.ReadXml(SharedFunctions.SoftwarePath & "\loc.eal")
            frm.Label2.Text = dsloc.Tables(0).Rows(0).Item(0).ToString
        Catch ex As Exception
            frm.Label2.Text = ""
        End Try
        ' With no saved location, the first choice is disabled and the second is preselected, so
        ' OK can never open an empty path.
        If frm.Label2.Text = "" Then
            frm.RadioButton1.Enabled = False
            frm.RadioButton2.Checked = True
        End If
        If frm.ShowDialog = DialogResult.OK Then
            If frm.RadioButton1.Checked = True Then
                OpenCompany(frm.Label2.Text)
            ElseIf frm.RadioButton2.Checked = True Then
                Refresh()
                MenuItem8_Click(Nothing, Nothing)
            ElseIf frm.RadioButton3.Checked = True Then
                MenuItem9_Click(Nothing, Nothing)
            ElseIf frm.RadioButton4.Checked = True Then
                MenuItem45_Click(Nothing, Nothing)
            End If
        End If
        ' This check runs after the dialog closes, whatever button was pressed. Any rendered width
        ' other than 448 sets UnNormalDPI for the rest of the session.
        If frm.Width <> 448 Then
            UnNormalDPI = True
        End If
    End Sub

    ''' <summary>
    ''' The window closes only when CloseMDIChildren returns True. Otherwise the close is dropped
    ''' and every child stays open.
    ''' </summary>
    Private Sub MenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem12.Click
        If CloseMDIChildren() Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' A hidden entry window gets a fresh page dated today before it is shown. An already visible
    ''' one keeps its unsaved entry and is only restored and raised. The Outgoing, Transfer and
    ''' General Journal commands below repeat these steps on their own windows.
    ''' </summary>
    Public Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem11.Click, MenuItem59.Click
        IncomingMDIChild.SuspendLayout()
        If IncomingMDIChild.Visible = False Then
            ' This comes before Visible, so the window is not shown maximized just because the
            ' active child is maximized.
            NormalizeMDIchild(IncomingMDIChild)
            IncomingMDIChild.NewPage()
            IncomingMDIChild.IncomingDateTimePicker.Value = Date.Today
            IncomingMDIChild.Visible = True
            ' Sizing runs after Visible is set, and the saved size applies only when it fits the
            ' current client area.
            AdjustMDIChildrenSize(IncomingMDIChild)
            IncomingMDIChild.ActiveControl = IncomingMDIChild.IncomingDateTimePicker
        End If
        If IncomingMDIChild.WindowState = FormWindowState.Minimized Then
            IncomingMDIChild.WindowState = FormWindowState.Normal
        End If
        IncomingMDIChild.BringToFront()
        IncomingMDIChild.ResumeLayout()
        ' Runs after ResumeLayout, so the lists are sized against the window's final layout.
        IncomingMDIChild.ResizeListviews()
    End Sub

    Public Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem16.Click, MenuItem60.Click
        OutgoingMDIChild.SuspendLayout()
        If OutgoingMDIChild.Visible = False Then
            NormalizeMDIchild(OutgoingMDIChild)
            OutgoingMDIChild.NewPage()
            OutgoingMDIChild.IncomingDateTimePicker.Value = Date.Today
            OutgoingMDIChild.Visible = True
            AdjustMDIChildrenSize(OutgoingMDIChild)
            OutgoingMDIChild.ActiveControl = OutgoingMDIChild.IncomingDateTimePicker
        End If
        If OutgoingMDIChild.WindowState = FormWindowState.Minimized Then
            OutgoingMDIChild.WindowState = FormWindowState.Normal
        End If
        OutgoingMDIChild.BringToFront()
        OutgoingMDIChild.ResumeLayout()
        OutgoingMDIChild.ResizeListviews()
    End Sub

    Public Sub AssetTrans_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem17.Click, MenuItem63.Click
        AssetTransferMDIChild.SuspendLayout()
        If AssetTransferMDIChild.Visible = False Then
            NormalizeMDIchild(AssetTransferMDIChild)
            AssetTransferMDIChild.NewPage()
            AssetTransferMDIChild.IncomingDateTimePicker.Value = Date.Today
            AssetTransferMDIChild.Visible = True
            AdjustMDIChildrenSize(AssetTransferMDIChild)
            AssetTransferMDIChild.ActiveControl = AssetTransferMDIChild.IncomingDateTimePicker
        End If
        If AssetTransferMDIChild.WindowState = FormWindowState.Minimized Then
            AssetTransferMDIChild.WindowState = FormWindowState.Normal
        End If
        AssetTransferMDIChild.BringToFront()
        AssetTransferMDIChild.ResumeLayout()
        AssetTransferMDIChild.ResizeListviews()
    End Sub

    Public Sub GeneralJournal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem40.Click, MenuItem66.Click
        GeneralJournalMDIChild.SuspendLayout()
        If GeneralJournalMDIChild.Visible = False Then
            NormalizeMDIchild(GeneralJournalMDIChild)
            GeneralJournalMDIChild.NewPage()
            GeneralJournalMDIChild.IncomingDateTimePicker.Value = Date.Today
            GeneralJournalMDIChild.Visible = True
            AdjustMDIChildrenSize(GeneralJournalMDIChild)
            GeneralJournalMDIChild.ActiveControl = GeneralJournalMDIChild.IncomingDateTimePicker
        End If
        If GeneralJournalMDIChild.WindowState = FormWindowState.Minimized Then
            GeneralJournalMDIChild.WindowState = FormWindowState.Normal
        End If
        GeneralJournalMDIChild.BringToFront()
        ' Unlike the other entry windows, no ResizeListviews call follows.
        GeneralJournalMDIChild.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Not wired to an event. The report commands call it to get a report window. The existing one
    ''' is reused only while nothing is selected in its list and it is the only one open. Otherwise
    ''' a new ReportFrm replaces the field, and earlier report windows stay open on their own.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not IsNothing(ReportMDIChild) AndAlso ReportMDIChild.ListBox1.SelectedIndex = -1 AndAlso ReportFrm.GetOpenedForm.Count = 1 Then
            NormalizeMDIchild(ReportMDIChild)
        Else
            ' ReportMDIChild appears in a Handles clause, so assigning a new form here moves its
            ' VisibleChanged handling to that form.
            ReportMDIChild = New ReportFrm
            ReportMDIChild.MdiParent = Me
            ReportMDIChild.WindowState = FormWindowState.Normal
            AdjustMDIChildrenSize(ReportMDIChild)
            ReportMDIChild.StartPosition = FormStartPosition.Manual
            NormalizeMDIchild(ReportMDIChild)
        End If
    End Sub

    ''' <summary>
    ''' Takes no parameters, so VB's relaxed delegate binding lets it handle Click, and the toolbar
    ''' and ListView2 can call it with no arguments.
    ''' </summary>
    Public Sub TaskList_Click() Handles MenuItem48.Click
        TaskListMDIChild.SuspendLayout()
        If TaskListMDIChild.Visible = False Then
            NormalizeMDIchild(TaskListMDIChild)
            TaskListMDIChild.Visible = True
            AdjustMDIChildrenSize(TaskListMDIChild)
        End If
        If TaskListMDIChild.WindowState = FormWindowState.Minimized Then
            TaskListMDIChild.WindowState = FormWindowState.Normal
        End If
        TaskListMDIChild.BringToFront()
        TaskListMDIChild.ResumeLayout()
        ' Columns are adjusted after ResumeLayout, when the list has its final width.
        TaskListMDIChild.ListView1.AdjustColumns()
    End Sub

    Public Sub Search_Click() Handles MenuItem49.Click
        SearchMDIChild.SuspendLayout()
        If SearchMDIChild.Visible = False Then
            NormalizeMDIchild(SearchMDIChild)
            SearchMDIChild.Visible = True
            AdjustMDIChildrenSize(SearchMDIChild)
        End If
        If SearchMDIChild.WindowState = FormWindowState.Minimized Then
            SearchMDIChild.WindowState = FormWindowState.Normal
        End If
        SearchMDIChild.BringToFront()
        SearchMDIChild.ResumeLayout()
        SearchMDIChild.ListView1.AdjustColumns()
    End Sub

    ''' <summary>
    ''' Toggles the navigator: a hidden one is shown, sized and raised, and a visible one is hidden.
    ''' Toolbar button 11 only ever shows it.
    ''' </summary>
    Private Sub MenuItem64_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem64.Click
        If NavigatorMDIChild.Visible = False Then
            NavigatorMDIChild.Visible = True
            AdjustMDIChildrenSize(NavigatorMDIChild)
            NavigatorMDIChild.SuspendLayout()
            If NavigatorMDIChild.WindowState = FormWindowState.Minimized Then
                NavigatorMDIChild.WindowState = FormWindowState.Normal
            End If
            NavigatorMDIChild.BringToFront()
            NavigatorMDIChild.ResumeLayout()
        Else
            NavigatorMDIChild.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Opens Setup on list entry 0. If Setup is already open on entry 1, it is switched to 0, and
    ''' any other selection is kept. MenuItem29_Click mirrors this for entry 1.
    ''' </summary>
    Public Sub MenuItem26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem26.Click, MenuItem30.Click, MenuItem24.Click
        If SetupMDIChild.Visible = False Then
            NormalizeMDIchild(SetupMDIChild)
            ' The list is built before a selection is set, so the index refers to filled items.
            SetupMDIChild.InitializeListView()
            SetupMDIChild.ListBox1.SelectedIndex = 0
            SetupMDIChild.Visible = True
            AdjustMDIChildrenSize(SetupMDIChild)
        Else
            If SetupMDIChild.ListBox1.SelectedIndex = 1 Then SetupMDIChild.ListBox1.SelectedIndex = 0
        End If
        If SetupMDIChild.WindowState = FormWindowState.Minimized Then
            SetupMDIChild.WindowState = FormWindowState.Normal
        End If
        ' The status bar shows the setup window's title because this handler activates the window
        ' instead of raising it with BringToFront.
        StatusBar1.Panels(0).Text = SetupMDIChild.Text
        SetupMDIChild.Activate()
    End Sub

    Public Sub MenuItem29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem29.Click, MenuItem39.Click, MenuItem25.Click
        Cursor = Cursors.WaitCursor
        If SetupMDIChild.Visible = False Then
            NormalizeMDIchild(SetupMDIChild)
            SetupMDIChild.InitializeListView()
            SetupMDIChild.ListBox1.SelectedIndex = 1
            SetupMDIChild.Visible = True
            AdjustMDIChildrenSize(SetupMDIChild)
        Else
            If SetupMDIChild.ListBox1.SelectedIndex = 0 Then SetupMDIChild.ListBox1.SelectedIndex = 1
        End If
        If SetupMDIChild.WindowState = FormWindowState.Minimized Then
            SetupMDIChild.WindowState = FormWindowState.Normal
        End If
        StatusBar1.Panels(0).Text = SetupMDIChild.Text
        SetupMDIChild.Activate()
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Each report command runs these same steps with a different ListBox1 index, from 0 here to 5
    ''' in MenuItem31_Click. Button3_Click can return a new window, so the index is set on whatever
    ''' ReportMDIChild holds after that call.
    ''' </summary>
    Public Sub MenuItem7_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click, MenuItem71.Click, MenuItem27.Click
        Cursor = Cursors.WaitCursor
        Button3_Click(sender, e)
        ' The selection is made before Visible is set, so the window first appears on the chosen
        ' report.
        ReportMDIChild.ListBox1.SelectedIndex = 0
        ReportMDIChild.Visible = True
        AdjustMDIChildrenSize(ReportMDIChild)
        If ReportMDIChild.WindowState = FormWindowState.Minimized Then
            ReportMDIChild.WindowState = FormWindowState.Normal
        End If
        ReportMDIChild.BringToFront()
        Cursor = Cursors.Default
    End Sub

    Public Sub MenuItem21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem21.Click, MenuItem72.Click, MenuItem28.Click
        Cursor = Cursors.WaitCursor
        Button3_Click(sender, e)
        ReportMDIChild.ListBox1.SelectedIndex = 1
        ReportMDIChild.Visible = True
        AdjustMDIChildrenSize(ReportMDIChild)
        If ReportMDIChild.WindowState = FormWindowState.Minimized Then
            ReportMDIChild.WindowState = FormWindowState.Normal
        End If
        ReportMDIChild.BringToFront()
        Cursor = Cursors.Default
    End Sub

    Public Sub MenuItem32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem32.Click, MenuItem73.Click, MenuItem37.Click
        Cursor = Cursors.WaitCursor
        Button3_Click(sender, e)
        ReportMDIChild.ListBox1.SelectedIndex = 2
        ReportMDIChild.Visible = True
        AdjustMDIChildrenSize(ReportMDIChild)
        If ReportMDIChild.WindowState = FormWindowState.Minimized Then
            ReportMDIChild.WindowState = FormWindowState.Normal
        End If
        ReportMDIChild.BringToFront()
        Cursor = Cursors.Default
    End Sub

    Public Sub MenuItem33_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem33.Click, MenuItem74.Click, MenuItem78.Click
        Cursor = Cursors.WaitCursor
        Button3_Click(sender, e)
        ReportMDIChild.ListBox1.SelectedIndex = 3
        ReportMDIChild.Visible = True
        AdjustMDIChildrenSize(ReportMDIChild)
        If ReportMDIChild.WindowState = FormWindowState.Minimized Then
            ReportMDIChild.WindowState = FormWindowState.Normal
        End If
        ReportMDIChild.BringToFront()
        Cursor = Cursors.Default
    End Sub

    Public Sub MenuItem34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem34.Click, MenuItem75.Click, MenuItem79.Click
        Cursor = Cursors.WaitCursor
        Button3_Click(sender, e)
        ReportMDIChild.ListBox1.SelectedIndex = 4
        ReportMDIChild.Visible = True
        AdjustMDIChildrenSize(ReportMDIChild)
        If ReportMDIChild.WindowState = FormWindowState.Minimized Then
            ReportMDIChild.WindowState = FormWindowState.Normal
        End If
        ReportMDIChild.BringToFront()
        Cursor = Cursors.Default
    End Sub

    Public Sub MenuItem31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem31.Click, MenuItem76.Click, MenuItem81.Click
        Cursor = Cursors.WaitCursor
        Button3_Click(sender, e)
        ReportMDIChild.ListBox1.SelectedIndex = 5
        ReportMDIChild.Visible = True
        AdjustMDIChildrenSize(ReportMDIChild)
        If ReportMDIChild.WindowState = FormWindowState.Minimized Then
            ReportMDIChild.WindowState = FormWindowState.Normal
        End If
        ReportMDIChild.BringToFront()
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Dispatches on the button's position in ToolBar1.Buttons, so reordering buttons changes which
    ''' command each runs. Positions beyond 13 do nothing.
    ''' </summary>
    Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        Select Case ToolBar1.Buttons.IndexOf(e.Button)
            Case 0
                MenuItem8_Click(sender, e)
            Case 1
                MenuItem9_Click(sender, e)
            Case 2
                Button1_Click(sender, e)
            Case 3
                Button2_Click(sender, e)
            Case 4
                AssetTrans_Click(sender, e)
            Case 5
                GeneralJournal_Click(sender, e)
            Case 6
                MenuItem7_Click_1(sender, e)
            Case 7
                TaskList_Click()
            Case 8
                MenuItem26_Click(sender, e)
            Case 9
                MenuItem44_Click(sender, e)
            Case 10
                MenuItem45_Click(sender, e)
            Case 11
                If NavigatorMDIChild.Visible = False Then NavigatorMDIChild.Show()
                NavigatorMDIChild.SuspendLayout()
                If NavigatorMDIChild.WindowState = FormWindowState.Minimized Then
                    NavigatorMDIChild.WindowState = FormWindowState.Normal
                End If
                AdjustMDIChildrenSize(NavigatorMDIChild) : NavigatorMDIChild.BringToFront() : NavigatorMDIChild.ResumeLayout()
            Case 12
                Search_Click()
            Case 13
                MenuItem18_Click(sender, e)
        End Select
    End Sub
    ''' <summary>
    ''' Fits one child, or every MDI child when passed Nothing, into the area left by Panel1, the
    ''' toolbar and the status bar. The width is Me.Width minus the panel width minus 18. The height
    ''' is ClientSize.Height minus the status bar height, minus ToolBarHeight when the toolbar is
    ''' visible, minus 8. Example: width 1024 with a 160 panel gives 846. Client height 700, status
    ''' bar 22 and toolbar 40 give 630. A saved size of 900 by 500 is then 900 wide, more than 846,
    ''' so it is refitted to 846 by 630 at 0,0.
    ''' </summary>
    Public Sub AdjustMDIChildrenSize(ByVal child As Object)
        Dim i As Integer
        Dim x As Integer
        If Panel1.Visible = True Then x = Panel1.Width Else x = 0
        If ToolBar1.Visible = True Then i = ToolBarHeight Else i = 0
        If child Is Nothing Then
            ' With Nothing, every child is placed at 0,0 with the full area, and any saved size is
            ' ignored.
            For Each oform As Form In Me.MdiChildren
                oform.Left = 0
                oform.Top = 0
                oform.Size = New Size(Me.Width - x - 18, ClientSize.Height - StatusBar1.Height - i - 8)
            Next
        Else
            ' Option Strict is Off, so child is late bound and must expose lastsize and
            ' lastlocation, or this throws at run time. A lastsize of 0 by 0 means the child was
            ' never sized, so it gets the full area.
            If child.lastsize.height = 0 And child.lastsize.width = 0 Then
                child.Size = New Size(Me.Width - x - 18, ClientSize.Height - StatusBar1.Height - i - 8)
                child.left = 0 : child.top = 0
            Else
                ' The child is refitted when its saved size is larger than the area in height or
                ' width. Otherwise the saved size and location are restored unchanged.
                If child.lastsize.height > ClientSize.Height - StatusBar1.Height - i - 8 Or child.lastsize.width > Me.Width - x - 18 Then
                    child.Size = New Size(Me.Width - x - 18, ClientSize.Height - StatusBar1.Height - i - 8)
                    child.left = 0 : child.top = 0
                Else
                    child.size = child.lastsize
                    child.location = child.lastlocation
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The whole start-up sequence runs from Load, so the form exists before any dialog or company
    ''' is opened.
    ''' </summary>
    Private Sub MainFrm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        StartProgram()
    End Sub

    ''' <summary>
    ''' Another process running this program, or Nothing. Mono names a program started from a path
    ''' with backslashes after the runtime itself (its own process by the runtime's full path), so
    ''' the file name is compared, and where Linux shows command lines, their part up to the
    ''' program file, whatever arguments follow it.
    ''' </summary>
    Private Function GetRunningInstance(ByVal processName As String) As Process
        Dim self As Process = Process.GetCurrentProcess
        ' On Linux, /proc cmdline holds NUL-separated arguments ending in a NUL, so splitting
        ' leaves an empty last part.
        Dim parts As String() = CommandLine(self).Split(ChrW(0))
        ' Dropping as many parts as this process has arguments leaves the runtime's parts and the
        ' program file. Example: "mono", "/opt/app/x.exe", "a.eac" and "" with 2 arguments keep
        ' "mono" and "/opt/app/x.exe". Where there is no /proc, both command lines are empty,
        ' program becomes a lone NUL and any other process of that name matches.
        Dim program As String = String.Join(ChrW(0), parts, 0, Math.Max(0, parts.Length - Environment.GetCommandLineArgs.Length)) & ChrW(0)
        For Each p As Process In Process.GetProcessesByName(IO.Path.GetFileName(processName))
            ' The appended NUL makes the prefix end on an argument boundary, so "/opt/app/x.exe"
            ' does not match "/opt/app/x.exe2".
            If p.Id <> self.Id AndAlso (CommandLine(p) & ChrW(0)).StartsWith(program, StringComparison.Ordinal) Then Return p
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Gives the raw NUL-separated Linux command line of the process, or an empty string where its
    ''' /proc entry is missing.
    ''' </summary>
    Private Function CommandLine(ByVal p As Process) As String
        Dim file As String = "/proc/" & p.Id & "/cmdline"
        If IO.File.Exists(file) Then Return IO.File.ReadAllText(file)
        Return ""
    End Function

    ''' <summary>
    ''' A maximized active child would make the child about to be shown open maximized too, so it
    ''' is brought back to Normal first and the size from AdjustMDIChildrenSize takes effect.
    ''' </summary>
    Public Sub NormalizeMDIchild(ByVal child As Form)
        If Not IsNothing(ActiveMdiChild) AndAlso ActiveMdiChild.WindowState = FormWindowState.Maximized Then
            ActiveMdiChild.WindowState = FormWindowState.Normal
        End If
        ' The child itself is set to Normal even when it is not the active one, so a maximized
        ' state it kept from earlier is dropped too.
        child.WindowState = FormWindowState.Normal
    End Sub

    Private Sub MenuItem18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem18.Click
        Help.ShowHelp(Me, SoftwarePath & "\DoMyAccountingHelp.chm", HelpNavigator.TableOfContents)
    End Sub

    ''' <summary>
    ''' KeyPreview is set, so F1 pressed in a child window, or sent by its Help button, opens the help
    ''' here.
    ''' </summary>
    Private Sub MainFrm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' KeyValue holds only the key code, so F1 with Shift, Ctrl or Alt held also opens help.
        If e.KeyValue = Keys.F1 Then
            MenuItem18_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Closing a company and the MenuItem44 command are enabled only when the account list is
    ''' non-empty, which the code takes as a company being open.
    ''' </summary>
    Private Sub MenuItem1_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem1.Popup
        MenuItem15.Enabled = TAccountList.getObjects().Count > 0
        MenuItem44.Enabled = TAccountList.getObjects().Count > 0
    End Sub

    ''' <summary>
    ''' The entry windows exist only while a company is open, and only an entry window can delete
    ''' its transaction.
    ''' </summary>
    Private Sub MenuItem14_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem14.Popup
        For Each item As MenuItem In MenuItem14.MenuItems
            item.Enabled = TAccountList.getObjects().Count > 0
        Next
        ' This runs after the loop, so if MenuItem41 is one of these items, this line decides its
        ' state. It is enabled only while an entry or journal window is active.
        MenuItem41.Enabled = TypeOf ActiveMdiChild Is JournalEntryFrm Or TypeOf ActiveMdiChild Is GeneralJournalFrm
    End Sub

    Private Sub MenuItem41_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem41.Click
        ' Late-bound under Option Strict Off. The popup allows this only for the two window types
        ' that expose DeleteTransaction.
        CObj(ActiveMdiChild).DeleteTransaction()
    End Sub

    Private Sub MenuItem51_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem51.Click
        Dim calculator As New CalculatorForm
        calculator.ShowDialog()
    End Sub

    Private Sub MenuItem52_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem52.Click
        Dim frm As New RegisterationFrm
        frm.ShowDialog()
    End Sub

    Private Sub MenuItem55_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem55.Click
        LayoutMdi(MdiLayout.Cascade)
    End Sub

    Private Sub MenuItem56_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem56.Click
        LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    Private Sub MenuItem57_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem57.Click
        LayoutMdi(MdiLayout.TileVertical)
    End Sub

    Private Sub MenuItem58_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem58.Click
        LayoutMdi(MdiLayout.ArrangeIcons)
    End Sub

    ''' <summary>
    ''' Each item runs the command of its toolbar button. Reports and Setup show their popups beside
    ''' the item, which keeps its highlight while the popup is open.
    ''' </summary>
    Private Sub ListView2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView2.Click
        ' The Click event carries no position, so the cursor position is converted to list
        ' coordinates to find the item that was clicked.
        Dim pos As Point = ListView2.PointToClient(Control.MousePosition)
        Dim item As ListViewItem = ListView2.GetItemAt(pos.X, pos.Y)
        ' A click below the last item or in empty space finds no item and does nothing.
        If IsNothing(item) Then Return
        Select Case item.Index
            Case 0
                Button1_Click(sender, e)
            Case 1
                Button2_Click(sender, e)
            Case 2
                AssetTrans_Click(sender, e)
            Case 3
                GeneralJournal_Click(sender, e)
            Case 4
                ' The popup opens at the list's right edge, level with the clicked item.
                ContextMenu1.Show(ListView2, New Point(ListView2.Width, item.Bounds.Top))
            Case 5
                TaskList_Click()
            Case 6
                ContextMenu2.Show(ListView2, New Point(ListView2.Width, item.Bounds.Top))
            Case 7
                Search_Click()
        End Select
    End Sub

    ''' <summary>
    ''' Leaving the list clears the hover colours that MouseMove set.
    ''' </summary>
    Private Sub ListView2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView2.MouseLeave
        For Each item As ListViewItem In ListView2.Items
            item.ForeColor = ListView2.ForeColor
            item.BackColor = ListView2.BackColor
        Next
    End Sub

    ''' <summary>
    ''' Mono leaves an MDI child that is shown again at its old depth, and BringToFront does nothing
    ''' to it before it is on screen, so once it is, it is raised here.
    ''' </summary>
    Private Sub MDIChild_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles IncomingMDIChild.VisibleChanged, OutgoingMDIChild.VisibleChanged, ReportMDIChild.VisibleChanged, SetupMDIChild.VisibleChanged, AssetTransferMDIChild.VisibleChanged, GeneralJournalMDIChild.VisibleChanged, NavigatorMDIChild.VisibleChanged, CRPrintMDIChild.VisibleChanged, TaskListMDIChild.VisibleChanged, SearchMDIChild.VisibleChanged
        ' sender is late bound here. The raise is posted with BeginInvoke so it runs after the
        ' current message, once the child is on screen. Becoming hidden does nothing.
        If sender.Visible Then BeginInvoke(New Action(Of Form)(AddressOf RaiseMDIChild), sender)
    End Sub

    Private Sub RaiseMDIChild(ByVal child As Form)
        ' Moving the child to the back first makes the BringToFront that follows a real change in
        ' order, which leaves it on top.
        child.SendToBack()
        child.BringToFront()
    End Sub

    ''' <summary>
    ''' As with the navigation list, focus is moved off the panel's button.
    ''' </summary>
    Private Sub Button5_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button5.GotFocus
        Label2.Focus()
    End Sub
End Class
