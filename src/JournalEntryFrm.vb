' Shows one numbered page of journal lines for one entry window ("I", "O" or "A") in two editable
' grids, keeps a running balance, and writes edits back to the database with an audit trail.
' OpenPage loads the page through GetTransTable and hands each row to its account header in
' AccountList. UpdateForm then places each header and its lines in the upper grid (ListView2) or
' the lower grid (ListView1), and UpdateBalance totals both grids. Save first runs DataCheck, then
' merges the grid lines into dtable, collects before and after audit rows, and commits both tables
' through transDB. The navigation buttons, the close handler and DeleteTransaction all go through
' the ModifiedFlag prompt and Save. ObjectType and AccountList must be set before InitializeForm
' and OpenPage are called.
Imports System
Imports System.Collections

Public Class JournalEntryFrm

    ''' <summary>
    ''' Backing field for AccountList, whose headers each collect the ListViewItems of the current
    ''' page.
    ''' </summary>
    Private taList As TAccountList
    ''' <summary>
    ''' Gives both the transaction table and the audit trail table; Save commits changes through
    ''' UpdateTransactionDB and UpdateAuditTrailDB.
    ''' </summary>
    Protected transDB As AccessDB

    ''' <summary>
    ''' Holds the rows of the current page. Save adds, edits and deletes rows here before
    ''' committing, and finds stored lines again by RecordNo.
    ''' </summary>
    Protected dtable As DataTable
    ''' <summary>
    ''' Reloaded in full by each Save, so that the last row's AuditTrailNo can number the next audit
    ''' batch.
    ''' </summary>
    Protected AuditTrailTable As DataTable
    ''' <summary>
    ''' Holds "I", "O" or "A". It selects the title, positionIndex, whether the amount goes to Debit
    ''' or Credit, and the EntryWindow filter in every query.
    ''' </summary>
    Private tObjectType As String
    ''' <summary>
    ''' Character index into a header's HeaderPosition: 0 for "I", 1 for "O", 2 for "A". If
    ''' ObjectType is none of these, it keeps its previous value.
    ''' </summary>
    Protected positionIndex As Integer
    ''' <summary>
    ''' Set by the grid edit and delete events; cleared after a successful Save or when changes are
    ''' discarded.
    ''' </summary>
    Private tModifiedFlag As Boolean
    ''' <summary>
    ''' TransNo of the page on screen; used in every page query and in the dtable.Select lookups.
    ''' </summary>
    Private tCurrentPage As Long
    ''' <summary>
    ''' Page date as loaded, in "yyyy/MM/dd" form. Save compares the picker's formatted date with it
    ''' to detect a changed date on stored lines.
    ''' </summary>
    Private tCurrentDate As String
    ''' <summary>
    ''' Time taken from the page's first stored row, or the current time for an empty page. It is
    ''' written to TTime on new rows so that every line of a page shares one time.
    ''' </summary>
    Private SaveTime As String

    ''' <summary>
    ''' Recorded on close only while the window is Normal. VisibleChanged puts it back after a
    ''' hidden, minimized form is restored.
    ''' </summary>
    Public LastLocation As System.Drawing.Point
    Public LastSize As System.Drawing.Size


    ''' <summary>
    ''' GDI font handle shared by both grid headers. It is deleted before a replacement is made and
    ''' again in Form1_Closing; 0 means no font is held.
    ''' </summary>
    Public hHeaderFont As Long
    ''' <summary>
    ''' Uses the ANSI entry point. Here it fetches header handles and reads or sets fonts, with
    ''' lParam given 0 or True.
    ''' </summary>
    Public Declare Function SendMessage Lib "user32" Alias "SendMessageA" _
               (ByVal hwnd As Integer, ByVal Msg As Integer, _
               ByVal wParam As Integer, ByRef lParam As Object) As Integer
    Public Declare Function GetObject Lib "gdi32" Alias "GetObjectA" _
               (ByVal hObject As Integer, ByVal nCount As Integer, _
               ByRef lpObject As Object) As Integer
    Public Declare Function SelectObject Lib "gdi32" _
               (ByVal hDC As Integer, ByVal hObject As Integer) As Integer
    Public Declare Function DeleteObject Lib "gdi32" _
               (ByVal hObject As Integer) As Integer
    ''' <summary>
    ''' Builds a GDI font from a LogFont passed by reference; the handle it returns must eventually
    ''' go to DeleteObject.
    ''' </summary>
    Public Declare Function CreateFontIndirect Lib "gdi32" Alias "CreateFontIndirectA" _
               (ByRef lpLogFont As LogFont) As Integer
    Public Const optBold = 0
    Public Const optItalic = 1
    Public Const optUnderlined = 2
    Public Const optStrikeout = 3
    ''' <summary>
    ''' LVM_GETHEADER is LVM_FIRST + 31, i.e. &amp;H101F: the list-view message that returns the
    ''' handle of the header control.
    ''' </summary>
    Public Const LVM_FIRST = &H1000
    Public Const LVM_GETHEADER = LVM_FIRST + 31
    Public Const FW_NORMAL = 400
    Public Const FW_BOLD = 700
    Public Const WM_SETFONT = &H30
    Public Const WM_GETFONT = &H31
    Public Const LF_FACESIZE = 32
    ''' <summary>
    ''' Mirrors the Win32 LOGFONT layout: five 32-bit integers, eight bytes, then a fixed
    ''' 32-character face name. The field order and sizes must match the native struct, or
    ''' CreateFontIndirect reads the wrong fields.
    ''' </summary>
    Public Structure LogFont
        Dim nHeight As Int32
        Dim nWidth As Int32
        Dim nEscapement As Int32
        Dim nOrientation As Int32
        Dim fnWeight As Int32
        Dim fdwItalic As Byte
        Dim fdwUnderline As Byte
        Dim fdwStrikeOut As Byte
        Dim fdwCharSet As Byte
        Dim fdwOutputPrecision As Byte
        Dim fdwClipPrecision As Byte
        Dim fdwQuality As Byte
        Dim fdwPitchAndFamily As Byte
        ''' <summary>
        ''' ByValTStr with SizeConst 32 marshals the face name inline as a fixed character array
        ''' rather than as a pointer.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=LF_FACESIZE)> Dim lpszFace As String
    End Structure

    ''' <summary>
    ''' InitializeComponent creates the designer controls (grids, labels, buttons, date picker).
    ''' ObjectType, AccountList and transDB are not set here.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Asks each grid for its header control and builds a bold font of height 15 from a LogFont
    ''' whose other fields are left at zero. It frees the previous handle, then sends the new font
    ''' to both headers. VisibleChanged calls it each time the form becomes visible.
    ''' </summary>
    Private Sub SetHeaderFontStyle()
        ' The header font goes through user32 and gdi32, which only Windows has.
        If Environment.OSVersion.Platform <> PlatformID.Win32NT Then Return
        'Declare Needed Variables
        Dim ColHdr_hWnd As Long, header As LogFont
        Dim Return_Data As Long, Return_Data1 As Long, i As Long
        Dim ColHdr_hWnd1 As Long

        'Get the Header Handle
        ColHdr_hWnd = SendMessage(ListView1.Handle.ToInt32, LVM_GETHEADER, 0, 0)
        ColHdr_hWnd1 = SendMessage(ListView2.Handle.ToInt32, LVM_GETHEADER, 0, 0)

        'Get the Current Font
        Return_Data = SendMessage(ColHdr_hWnd, WM_GETFONT, 0, 0)
        Return_Data1 = SendMessage(ColHdr_hWnd1, WM_GETFONT, 0, 0)

        ' Only weight and height are set; every other LogFont field keeps its default of zero.
        With header
            .fnWeight = FW_BOLD
            .nHeight = 15
        End With

        ' Delete Old Font
        DeleteObject(hHeaderFont)

        ' Assign New Header Font
        hHeaderFont = CreateFontIndirect(header)
    
        i = SelectObject(ColHdr_hWnd, hHeaderFont)
        ' For WM_SETFONT, wParam is the font handle and a true lParam asks the header to redraw at
        ' once.
        SendMessage(ColHdr_hWnd, WM_SETFONT, hHeaderFont, True)
        SendMessage(ColHdr_hWnd1, WM_SETFONT, hHeaderFont, True)
       
    End Sub

    ''' <summary>
    ''' Clears ListView1 and gives both grids the entry window type. It then adds three columns to
    ''' each grid, Account, Amount and Memo, with the account column titled "Transfer
    ''' from"/"Transfer to" for "A". SetColumType receives one editor type per column in the same
    ''' order: header combobox, numeric textbox, textbox. Column index 1 is therefore the amount
    ''' everywhere else in the form.
    ''' </summary>
    Public Sub InitializeForm()
        ListView1.Clear()

        ' Two-digit day, full month name, four-digit year.
        IncomingDateTimePicker.CustomFormat = "dd MMMM yyyy"
        ListView1.ParentWindowType = ObjectType
        ListView2.ParentWindowType = ObjectType
        If ObjectType = "A" Then
            ListView2.Columns.Add("Transfer from", -1, HorizontalAlignment.Left)
        Else
            ListView2.Columns.Add("Account Name", -1, HorizontalAlignment.Left)
        End If
        ListView2.Columns.Add("Amount", -1, HorizontalAlignment.Right)
        ListView2.Columns.Add("Memo", -1, HorizontalAlignment.Left)
        ' Cl is typed Object, so the Add calls are late bound; each list must match its grid's
        ' column order.
        Dim Cl As Object = New ArrayList
        Cl.add(CustomGridView.ComboboxListView.ColumnType.HeaderCombobox)
        Cl.add(CustomGridView.ComboboxListView.ColumnType.NumTextbox)
        Cl.add(CustomGridView.ComboboxListView.ColumnType.Textbox)
        ListView2.SetColumType(Cl)
        If ObjectType = "A" Then
            ListView1.Columns.Add("Transfer to", -1, HorizontalAlignment.Left)
        Else
            ListView1.Columns.Add("Account Name", -1, HorizontalAlignment.Left)
        End If
        ListView1.Columns.Add("Amount", -1, HorizontalAlignment.Right)
        ListView1.Columns.Add("Memo", -1, HorizontalAlignment.Left)
        Cl = New ArrayList
        Cl.add(CustomGridView.ComboboxListView.ColumnType.HeaderCombobox)
        Cl.add(CustomGridView.ComboboxListView.ColumnType.NumTextbox)
        Cl.add(CustomGridView.ComboboxListView.ColumnType.Textbox)
        ListView1.SetColumType(Cl)
    End Sub

    ''' <summary>
    ''' Loads every row of the current page for this entry window. Rows are ordered by the first
    ''' character of PagePosition, then by the numeric value of the rest, so "F" rows precede "S"
    ''' rows and numbers sort as numbers. Example: F10, S1, F2 come back as F2, F10, S1.
    ''' </summary>
    Public Sub GetTransTable()

        Dim q As String = "select * from Transactions where TransNo = " & CurrentPage & " and EntryWindow = '" & ObjectType & "' order by left(PagePosition,1), val(mid(PagePosition,2,len(PagePosition)))"
        dtable = transDB.GetTransactionTable(q)

    End Sub

    ''' <summary>
    ''' Sets the title and positionIndex, loads the page and takes its date and time. It clears
    ''' every header's lines, builds one ListViewItem per row and attaches it to the header chosen
    ''' by HeaderNumber. Finally it fills the grids and the balance. A page number with no rows
    ''' shows an empty page, which is how NewPage starts a new entry.
    ''' </summary>
    Public Sub OpenPage(ByVal page As String)
        Cursor = Cursors.WaitCursor
        If ObjectType = "I" Then
            Text = "Incoming Funds"
            positionIndex = 0
        ElseIf ObjectType = "O" Then
            Text = "Outgoing Funds"
            positionIndex = 1
        ElseIf ObjectType = "A" Then
            Text = "Transfers"
            positionIndex = 2
        End If

        ' CLng throws for text that is not numeric.
        CurrentPage = CLng(page)

        GetTransTable()
        ' A stored page takes its date and time from its first row. An empty page takes the
        ' picker's current date and the current clock time.
        If dtable.Rows.Count > 0 Then
            CurrentDate = Format(dtable.Rows(0).Item("TDate"), "yyyy/MM/dd")
            SaveTime = dtable.Rows(0).Item("TTime").ToString
        Else
            CurrentDate = Format(IncomingDateTimePicker.Value, "yyyy/MM/dd")
            SaveTime = Format(DateTime.Now, "HH:mm:ss")
        End If
        IncomingDateTimePicker.Value = DateValue(CurrentDate)
        Label8.Text = CurrentPage
        Dim i As Integer
        ' Clears every header first, so that no header keeps lines from the page shown before.
        For i = 0 To AccountList.Headers.Count - 1
            AccountList.Headers(i).ClearTransaction()
        Next
        Dim li As ListViewItem
        Dim Temp As String

        Dim j As Integer
        For i = 0 To dtable.Rows.Count - 1
            li = New ListViewItem
            ' Tag is the first character of PagePosition followed by RecordNo; for example "F3"
            ' with RecordNo 57 gives "F57". Save strips the first character to find row 57 again.
            ' New lines have no Tag, which is how Save tells them apart.
            li.Tag = dtable.Rows(i).Item("PagePosition").chars(0) & dtable.Rows(i).Item("RecordNo").ToString
            li.Text = dtable.Rows(i).Item("Account").ToString

            ' With UseItemStyleForSubItems off, the item colours apply to the account cell. Save
            ' later treats any line whose forecolor differs from WindowText as SystemCreated, so
            ' this colour carries the flag through the next save.
            If CBool(dtable.Rows(i).Item("SystemCreated")) Then
                li.UseItemStyleForSubItems = False
                li.ForeColor = SharedFunctions.TaxForeColor
                li.BackColor = SharedFunctions.TaxBackColor
            End If


            ' Index into AccountList.Headers of the header whose number matches the row, or -1
            ' when none does.
            j = AccountList.FindHeaderIndex(dtable.Rows(i).Item("HeaderNumber").ToString)

            ' For transfers, a row stored in the lower grid ("S") belongs to the header right
            ' after the matching one.
            If (ObjectType = "A") And (dtable.Rows(i).Item("PagePosition").chars(0) = "S") And (j <> -1) Then
                j = j + 1
            End If

            ' A row whose header cannot be found stops loading. ModifiedFlag is cleared so that
            ' closing does not ask to save, and then the form is closed.
            If j = -1 Then
                MessageBox.Show("'" & dtable.Rows(i).Item("HeaderName").ToString & "' is not in the header list! Database is inconsistent!", Text, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                ModifiedFlag = False
                Button1_Click(Nothing, Nothing)
                Return
            End If

            ' The header's position character at positionIndex, together with
            ' ParentListviewWindow, picks the grid. "U"+"F" or "A"+"F" goes to the upper grid, and
            ' "L"+"F" or "A"+"S" goes to the lower grid, the same test UpdateForm uses. The upper
            ' grid shows Debit for "I" and Credit for "O"/"A". Example: ObjectType "O" gives
            ' positionIndex 1; a header with "L" at index 1 and "F" lands in the lower grid and
            ' shows Debit.
            If (AccountList.Headers(j).HeaderPosition.chars(positionIndex) = "U" And AccountList.Headers(j).ParentListviewWindow = "F") Or _
               (AccountList.Headers(j).HeaderPosition.chars(positionIndex) = "A" And AccountList.Headers(j).ParentListviewWindow = "F") Then

                If ObjectType = "I" Then
                    Temp = dtable.Rows(i).Item("Debit").ToString
                ElseIf ObjectType = "O" Or ObjectType = "A" Then
                    Temp = dtable.Rows(i).Item("Credit").ToString
                End If
                ' An empty amount stays empty. Otherwise it is formatted with the regional default
                ' number of decimals (-1), a leading zero, a minus sign rather than parentheses,
                ' and digit grouping.
                If Temp <> "" Then
                    Temp = FormatNumber(Temp, -1, TriState.True, TriState.False, TriState.True)
                End If
                li.SubItems.Add(Temp)
                li.SubItems.Add(dtable.Rows(i).Item("TMemo").ToString)
            ElseIf (AccountList.Headers(j).HeaderPosition.chars(positionIndex) = "L" And AccountList.Headers(j).ParentListviewWindow = "F") Or _
                   (AccountList.Headers(j).HeaderPosition.chars(positionIndex) = "A" And AccountList.Headers(j).ParentListviewWindow = "S") Then
                If ObjectType = "I" Then
                    Temp = dtable.Rows(i).Item("Credit").ToString
                ElseIf ObjectType = "O" Or ObjectType = "A" Then
                    Temp = dtable.Rows(i).Item("Debit").ToString
                End If
                If Temp <> "" Then
                    Temp = FormatNumber(Temp, -1, TriState.True, TriState.False, TriState.True)
                End If
                li.SubItems.Add(Temp)
                li.SubItems.Add(dtable.Rows(i).Item("TMemo").ToString)
            End If
            ' The item is attached to the header even when neither position test matched; it then
            ' carries only the account text.
            AccountList.Headers(j).AddTransaction(li)


        Next
        ' The grids must be filled before UpdateBalance, which reads its totals from the grid
        ' cells.
        UpdateForm()
        UpdateBalance()
        IncomingDateTimePicker.Focus()
        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Resets both grids, gives them the account list and puts GeneralJournalHeader in each. It
    ''' then walks AccountList.Headers in order: each header goes to the upper or lower grid by the
    ''' same position test as OpenPage. Each placed header gets a row of its own, its lines, and a
    ''' grey "Create new..." item tagged "N", which DataCheck skips.
    ''' </summary>
    Private Sub UpdateForm()
        ListView1.BeginUpdate()
        ListView2.BeginUpdate()

        ListView1.ResetListView()
        ListView2.ResetListView()
        ListView1.EnabledFlag = True
        ListView2.EnabledFlag = True
        ListView1.SetAccountlist(AccountList, ObjectType)
        ListView2.SetAccountlist(AccountList, ObjectType)


        ListView2.AddHeader(AccountList.GeneralJournalHeader, -1)
        ListView1.AddHeader(AccountList.GeneralJournalHeader, -1)
        Dim lvi1 As ListViewItem
        Dim lvi2 As ListViewItem
        Dim i, j As Integer

        For j = 0 To AccountList.Headers.Count - 1
            If (AccountList.Headers(j).headerposition.chars(positionIndex) = "U" And AccountList.Headers(j).ParentListviewWindow = "F") Or _
               (AccountList.Headers(j).headerposition.chars(positionIndex) = "A" And AccountList.Headers(j).ParentListviewWindow = "F") Then
                ListView2.AddRow()
                ListView2.AddHeader(AccountList.Headers(j), ListView2.Items.Count - 1)
                For i = 0 To AccountList.Headers(j).Transactions.Count - 1
                    lvi1 = New ListViewItem
                    ' The header's own ListViewItem replaces the freshly created one, so the grid
                    ' shows the same object that the header holds, not a copy.
                    lvi1 = AccountList.Headers(j).Transactions(i)
               
                    ' The four-space indent is for display only; Save trims the account text
                    ' before storing it.
                    lvi1.Text = Space(4) & lvi1.Text
                    ListView2.Items.Add(lvi1)
                Next
                ' This trailing "Create new..." row follows the lines of every placed header, even
                ' one with no lines.
                ListView2.Items.Add("Create new...")
                ListView2.Items(ListView2.Items.Count - 1).ForeColor = Drawing.Color.Gray
                ListView2.Items(ListView2.Items.Count - 1).Tag = "N"

            ElseIf (AccountList.Headers(j).headerposition.chars(positionIndex) = "L" And AccountList.Headers(j).ParentListviewWindow = "F") Or _
                (AccountList.Headers(j).headerposition.chars(positionIndex) = "A" And AccountList.Headers(j).ParentListviewWindow = "S") Then
                ListView1.AddRow()
                ListView1.AddHeader(AccountList.Headers(j), ListView1.Items.Count - 1)
                For i = 0 To AccountList.Headers(j).Transactions.Count - 1
                    lvi2 = New ListViewItem
                    lvi2 = AccountList.Headers(j).Transactions(i)
                    lvi2.Text = Space(4) & lvi2.Text
                    ListView1.Items.Add(lvi2)
                Next
                ListView1.Items.Add("Create new...")
                ListView1.Items(ListView1.Items.Count - 1).ForeColor = Drawing.Color.Gray
                ListView1.Items(ListView1.Items.Count - 1).Tag = "N"
            End If


        Next
        ' Column widths are adjusted after both grids are filled and updating has ended.
        ListView1.EndUpdate()
        ListView2.EndUpdate()
        ListView1.AdjustColumns()
        ListView2.AdjustColumns()
    End Sub

    Public Sub UpdateBalance()
        Dim i, j As Integer
        Dim c1total, d1total As Double

        For i = 0 To ListView2.Items.Count - 1
            If Not ListView2.Items(i).Font.Bold And (ListView2.GetCell(i, 1) <> "") Then
                ' CDec accepts the grouped form that OpenPage writes, such as "1,250.50".
                d1total = d1total + CDec(ListView2.GetCell(i, 1))
            End If
        Next

        For j = 0 To ListView1.Items.Count - 1
            If Not ListView1.Items(j).Font.Bold And (ListView1.GetCell(j, 1) <> "") Then
                c1total = c1total + CDec(ListView1.GetCell(j, 1))
            End If
        Next
        Label4.Text = FormatNumber(d1total, 2, TriState.True, TriState.False, TriState.True)
        Label5.Text = FormatNumber(c1total, 2, TriState.True, TriState.False, TriState.True)
        Label7.Text = FormatNumber(d1total - c1total, 2, TriState.True, TriState.False, TriState.True)
        ' Val stops at the first comma but reads the leading sign, so for example "-1,250.00"
        ' gives -1 and still turns the label red.
        If Val(Label7.Text) < 0 Then
            Label7.ForeColor = Color.Red
        Else
            Label7.ForeColor = Color.Black
        End If
    End Sub

    ''' <summary>
    ''' Go to page. If there are unsaved changes, Cancel aborts, Yes saves and aborts when the save
    ''' fails, and No reloads the current page to drop the edits. A dialog answer of 0 or text that
    ''' is not numeric is ignored. An existing page is opened. A number recorded as deleted in the
    ''' audit trail is reported and the current page is reloaded. Any other number opens the next
    ''' free entry number, not the one typed.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If ModifiedFlag Then
            Dim Result As DialogResult = MessageBox.Show("Do you want to save your changes?", Text, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            If Result = DialogResult.Cancel Then
                Exit Sub
            ElseIf Result = DialogResult.Yes Then
                If Save() <> DialogResult.OK Then
                    Exit Sub
                End If
            Else
                ModifiedFlag = False
                Reopen()
            End If
        End If

        Dim g As New GoToPageFrm
        ' And is not short-circuiting, so the text box is read even when the dialog was cancelled.
        If g.ShowDialog() = DialogResult.OK And Val(g.TextBox1.Text) <> 0 Then

            Dim query As String = "select TransNo from Transactions where EntryWindow = '" & ObjectType & "' and TransNo = " & Val(g.TextBox1.Text)
            Dim tempDtable As DataTable = transDB.GetTransactionTable(query)

            If tempDtable.Rows.Count > 0 Then
                Label8.Text = tempDtable.Rows(0).Item("TransNo")
                OpenPage(Label8.Text)
            Else
                Dim DeletedTempDtable As DataTable = transDB.GetAuditTrailTable("select * from AuditTrail where TransNo = " & Val(g.TextBox1.Text) & " and Deleted = 'Yes' and EntryWindow = '" & ObjectType & "'")
                If DeletedTempDtable.Rows.Count > 0 Then
                    MessageBox.Show(Me.Text & " Entry # " & Val(g.TextBox1.Text) & " has been deleted.", "", MessageBoxButtons.OK)
                    Reopen()
                Else
                    NewPage()
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Next page: opens the smallest TransNo above the current one, or a new entry when there is
    ''' none. On "No" the edits are left to the reload that OpenPage or NewPage performs.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        If ModifiedFlag Then
            Dim Result As DialogResult = MessageBox.Show("Do you want to save your changes?", Text, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            If Result = DialogResult.Cancel Then
                Exit Sub
            ElseIf Result = DialogResult.Yes Then
                If Save() <> DialogResult.OK Then
                    Exit Sub
                End If
            Else
                ModifiedFlag = False
            End If
        End If

        Dim query As String = "select TransNo from Transactions where EntryWindow = '" & ObjectType & "' and TransNo > " & CurrentPage & " order by TransNo"
        Dim tempDtable As DataTable = transDB.GetTransactionTable(query)

        If tempDtable.Rows.Count > 0 Then
            Label8.Text = tempDtable.Rows(0).Item("TransNo")
            OpenPage(Label8.Text)
        Else
            NewPage()
        End If

    End Sub
    ''' <summary>
    ''' Previous page: opens the largest TransNo below the current one. When there is none, the
    ''' current page is reloaded from the database.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        If ModifiedFlag Then
            Dim Result As DialogResult = MessageBox.Show("Do you want to save your changes?", Text, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            If Result = DialogResult.Cancel Then
                Exit Sub
            ElseIf Result = DialogResult.Yes Then
                If Save() <> DialogResult.OK Then
                    Exit Sub
                End If
            Else
                ModifiedFlag = False
            End If
        End If

        Dim query As String = "select TransNo from Transactions where EntryWindow = '" & ObjectType & "' and TransNo < " & CurrentPage & " order by TransNo desc"
        Dim tempDtable As DataTable = transDB.GetTransactionTable(query)

        If tempDtable.Rows.Count > 0 Then
            Label8.Text = tempDtable.Rows(0).Item("TransNo")
            OpenPage(Label8.Text)
        Else
            Reopen()
        End If
    End Sub

    ''' <summary>
    ''' Tabbing forward out of the date picker moves input to the upper grid; a backward tab is left
    ''' to the default handling.
    ''' </summary>
    Private Sub IncomingDateTimePicker_TabKeyPressed(ByVal forward As Boolean) Handles IncomingDateTimePicker.TabKeyPressed
        If forward Then
            ListView2.ListViewGotInputFocus()
        End If
    End Sub

    ''' <summary>
    ''' The next free number has no rows, so OpenPage shows an empty page with today's time.
    ''' </summary>
    Public Sub NewPage()
        OpenPage(CStr(GetNextEntryNo()))
    End Sub

    ''' <summary>
    ''' Returns one more than the highest TransNo for this entry window, or 1 if there is none. It
    ''' raises that to one more than the highest TransNo in the audit trail when that is larger, so
    ''' numbers that remain only in the audit trail, such as deleted entries, are not handed out
    ''' again. Example: transactions up to 12 and audit rows up to 15 give 16.
    ''' </summary>
    Private Function GetNextEntryNo() As Integer
        Dim query As String = "select TransNo from Transactions where EntryWindow = '" & ObjectType & "' order by TransNo desc"
        Dim tempDtable As DataTable = transDB.GetTransactionTable(query)
        GetNextEntryNo = 1
        If tempDtable.Rows.Count > 0 Then
            GetNextEntryNo = tempDtable.Rows(0).Item("TransNo") + 1
        End If
        tempDtable = transDB.GetAuditTrailTable("select TransNo from AuditTrail where EntryWindow = '" & ObjectType & "' order by TransNo desc")
        If tempDtable.Rows.Count > 0 Then
            If GetNextEntryNo < (tempDtable.Rows(0).Item("TransNo") + 1) Then
                GetNextEntryNo = tempDtable.Rows(0).Item("TransNo") + 1
            End If
        End If
    End Function

    ''' <summary>
    ''' Prints after the same checks Save uses: 1 means unbalanced, while 2 and 3 share the missing
    ''' account/amount message. It does not save. The print form receives the lower grid, the page
    ''' number and the date, and opens as an MDI child of the same size.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ListView1.Focus()
        ListView2.Focus()
        Dim datacheckflag As Integer = DataCheck()

        If datacheckflag = 1 Then
            MessageBox.Show("Balance should be zero!", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        ElseIf datacheckflag = 2 Then
            MessageBox.Show("Account Name and Amount should be entered for each line!", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        ElseIf datacheckflag = 3 Then
            MessageBox.Show("Account Name and Amount should be entered for each line!", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Dim PrintInvoiceReceiptForm As New PrintInvoiceReceiptFrm(ListView1, CurrentPage)

        PrintInvoiceReceiptForm.DateTimePicker1.Value = IncomingDateTimePicker.Value

        PrintInvoiceReceiptForm.MdiParent = MdiParent
        PrintInvoiceReceiptForm.Size = Size
        PrintInvoiceReceiptForm.Show()
        MainFrm.getSingletonObject.AdjustMDIChildrenSize(PrintInvoiceReceiptForm)


    End Sub

    ''' <summary>
    ''' Hides the in-place editors of both grids and closes any open dropdown when focus leaves the
    ''' form.
    ''' </summary>
    Private Sub JournalEntryFrm_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        ListView1.cbTextbox.Visible = False

        ListView1.cbCombobox.DroppedDown = False
        ListView1.cbCombobox.Visible = False
        ListView1.cbButton.Visible = False
        ListView2.cbTextbox.Visible = False

        ListView2.cbCombobox.DroppedDown = False
        ListView2.cbCombobox.Visible = False
        ListView2.cbButton.Visible = False
    End Sub

    ''' <summary>
    ''' Returns Cancel when DataCheck fails and OK once both tables are committed. For each grid,
    ''' header lines are merged into dtable: untagged lines become new rows, and tagged lines update
    ''' their stored row after a snapshot of the old values goes into TransactionList. Every kept
    ''' line also adds a current-values row to AuditTrailList. Stored lines the user deleted are
    ''' snapshotted and removed. Audit rows are added only when TransModifiedFlag ends true, and
    ''' they all share one AuditTrailNo.
    ''' </summary>
    Protected Function Save() As DialogResult
        Dim temp As String
        Dim newRowFlag As Boolean

        Dim existingRowFlag As Boolean
        Dim ColumnCount As Object
        Dim datacheckNumber, pageNo As Integer
        Dim NewRow, AuditDtbRow As DataRow
        Dim TransModifiedFlag As Boolean
        Dim AuditTrailNo As Integer
        Dim AuditTrailList As ArrayList
        Dim TransactionList As ArrayList
        Dim i, j As Integer

        datacheckNumber = DataCheck()
        If datacheckNumber = 1 Then
            MessageBox.Show("Balance should be zero before saving!", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return DialogResult.Cancel
        ElseIf datacheckNumber = 2 Then
            MessageBox.Show("Account Name and Debit/Credit should be entered for each line, before it can be saved!", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return DialogResult.Cancel
        ElseIf datacheckNumber = 3 Then
            MessageBox.Show("Account Name and Debit/Credit should be entered for each line, before it can be saved!", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return DialogResult.Cancel
        End If

        Cursor = Cursors.WaitCursor

        ' Reads the page number from Label8, which OpenPage and the navigation buttons set to the
        ' page shown.
        pageNo = Val(Label8.Text.Trim)
        TransactionList = New ArrayList
        AuditTrailList = New ArrayList
        ' Loads the whole audit table so that its last row can give the next AuditTrailNo.
        AuditTrailTable = transDB.GetAuditTrailTable("select * from AuditTrail")
        ' Starts at header 1, so the first header in the grid's list contributes no lines.
        For j = 1 To ListView2.Headers.Count - 1
            For i = 0 To ListView2.Headers(j).Transactions.Count - 1
                temp = Trim(ListView2.Headers(j).Transactions(i).SubItems(1).Text)
                ' An empty amount is stored as 0.
                If temp = "" Then
                    temp = "0"
                End If

                If IsNothing(ListView2.Headers(j).Transactions(i).Tag) Then
                    NewRow = dtable.NewRow
                    dtable.Rows.Add(NewRow)
                    NewRow.Item("TDate") = "#" & Format(IncomingDateTimePicker.Value, "yyyy/MM/dd") & "#"
                    NewRow("TransNo") = pageNo
                    NewRow("Account") = Trim(ListView2.Headers(j).Transactions(i).text)
                    NewRow("TMemo") = Trim(ListView2.Headers(j).Transactions(i).SubItems(2).Text)
                    NewRow("HeaderNumber") = Trim(ListView2.Headers(j).HeaderNumber)
                    ' Stores the grid side and the item's current grid index; for example, a line
                    ' at index 4 becomes "F4". GetTransTable's ordering restores this order on
                    ' reload.
                    NewRow("PagePosition") = "F" & ListView2.Headers(j).Transactions(i).Index
                    NewRow("EntryWindow") = ObjectType
                    NewRow("TTime") = SaveTime
                    ' Any forecolor other than WindowText, such as the tax colour OpenPage
                    ' applies, marks the row as SystemCreated.
                    If ListView2.Headers(j).Transactions(i).forecolor.ToString <> SystemColors.WindowText.ToString Then
                        NewRow("SystemCreated") = True
                    End If
                    If ObjectType = "I" Then
                        NewRow("Debit") = CDbl(CDec(temp))
                    ElseIf ObjectType = "O" Or ObjectType = "A" Then
                        NewRow("Credit") = CDbl(CDec(temp))
                    End If

                    ' newRowFlag is set when a new line comes before any stored line.
                    ' existingRowFlag is set when a stored line comes first. Once both kinds of
                    ' line are on the page, the entry counts as modified. A page made only of new
                    ' lines leaves TransModifiedFlag false, so a brand-new entry writes no audit
                    ' trail rows.
                    If existingRowFlag Then
                        TransModifiedFlag = True
                    Else
                        newRowFlag = True
                    End If
                Else
                    ' The tag minus its first character is the RecordNo; for example, "F57" looks
                    ' up RecordNo 57.
                    Dim rowResults() As DataRow = dtable.Select("TransNo = " & CurrentPage & " and RecordNo= " & ListView2.Headers(j).Transactions(i).Tag.Substring(1))

                    ' A tagged line with no matching row ends the process with exit code 0, before
                    ' anything is committed.
                    If rowResults.Length = 0 Then
                        MessageBox.Show("Data error. Please restart the application.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Environment.Exit(0)
                    End If

                    NewRow = rowResults(0)
                    If ObjectType = "I" Then
                        ' Each line is compared with its stored row. A different amount, account,
                        ' memo or page date sets TransModifiedFlag.
                        If NewRow.Item("Debit") <> CDbl(CDec(temp)) Then
                            TransModifiedFlag = True
                        End If
                    ElseIf ObjectType = "O" Or ObjectType = "A" Then
                        If NewRow.Item("Credit") <> CDbl(CDec(temp)) Then
                            TransModifiedFlag = True
                        End If
                    End If
                    If NewRow.Item("Account") <> (Trim(ListView2.Headers(j).Transactions(i).text)) Or _
                       NewRow.Item("TMemo") <> Trim(ListView2.Headers(j).Transactions(i).SubItems(2).Text) Then
                        TransModifiedFlag = True
                    End If
                    If CurrentDate <> Format(IncomingDateTimePicker.Value, "yyyy/MM/dd") Then
                        TransModifiedFlag = True
                    End If
                    ' Snapshots the stored values before they are overwritten; these become the
                    ' "O" audit rows. ToShortDateString is late bound, so TDate must hold a date
                    ' here.
                    AuditDtbRow = AuditTrailTable.NewRow
                    AuditDtbRow("Account") = NewRow("Account")
                    AuditDtbRow("TDate") = NewRow("TDate").ToShortDateString
                    AuditDtbRow("TransNo") = pageNo
                    AuditDtbRow("TMemo") = NewRow("TMemo")
                    AuditDtbRow("EntryWindow") = ObjectType
                    AuditDtbRow("Debit") = NewRow("Debit")
                    AuditDtbRow("Credit") = NewRow("Credit")

                    TransactionList.Add(AuditDtbRow)

                    ' The stored row now takes the grid's values and is marked Modified.
                    NewRow.Item("TDate") = "#" & Format(IncomingDateTimePicker.Value, "yyyy/MM/dd") & "#"
                    NewRow("Account") = Trim(ListView2.Headers(j).Transactions(i).text)

                    NewRow("TransNo") = pageNo
                    NewRow("TMemo") = Trim(ListView2.Headers(j).Transactions(i).SubItems(2).Text)
                    NewRow("Modified") = True
                    NewRow("PagePosition") = "F" & ListView2.Headers(j).Transactions(i).Index
                    NewRow("EntryWindow") = ObjectType

                    If ObjectType = "I" Then
                        NewRow.Item("Debit") = CDbl(CDec(temp))
                    ElseIf ObjectType = "O" Or ObjectType = "A" Then
                        NewRow.Item("Credit") = CDbl(CDec(temp))
                    End If
                    If newRowFlag Then
                        TransModifiedFlag = True
                    Else
                        existingRowFlag = True
                    End If
                End If

                ' Every kept line, new or stored, gets a current-values audit row. Debit and
                ' Credit come from the updated data row, so both columns are filled.
                AuditDtbRow = AuditTrailTable.NewRow
                AuditDtbRow("Account") = Trim(ListView2.Headers(j).Transactions(i).text)
                AuditDtbRow("TDate") = "#" & Format(IncomingDateTimePicker.Value, "yyyy/MM/dd") & "#"
                AuditDtbRow("TransNo") = pageNo
                AuditDtbRow("TMemo") = Trim(ListView2.Headers(j).Transactions(i).SubItems(2).Text)
                AuditDtbRow("EntryWindow") = ObjectType
                AuditDtbRow("Debit") = NewRow("Debit")
                AuditDtbRow("Credit") = NewRow("Credit")
                AuditTrailList.Add(AuditDtbRow)
            Next
        Next
        ' Untagged deleted lines were never stored, so nothing is recorded for them.
        For j = 0 To ListView2.DeletedTransactions.Count - 1
            If Not IsNothing(ListView2.DeletedTransactions(j).Tag) Then

                Dim rowResults() As DataRow = dtable.Select("TransNo = " & CurrentPage & "and RecordNo= " & ListView2.DeletedTransactions(j).Tag.Substring(1))
                If rowResults.Length = 0 Then
                    MessageBox.Show("Data error. Please restart the application.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Environment.Exit(0)
                End If
                ' A stored line that was removed counts as a change to the entry.
                TransModifiedFlag = True
                AuditDtbRow = AuditTrailTable.NewRow
                AuditDtbRow("Account") = rowResults(0)("Account")
                AuditDtbRow("TDate") = rowResults(0)("TDate").ToShortDateString
                AuditDtbRow("TransNo") = pageNo
                AuditDtbRow("TMemo") = rowResults(0)("TMemo")
                AuditDtbRow("EntryWindow") = ObjectType
                AuditDtbRow("Debit") = rowResults(0)("Debit")
                AuditDtbRow("Credit") = rowResults(0)("Credit")
                TransactionList.Add(AuditDtbRow)
                ' Delete marks the row in dtable; the database row goes when UpdateTransactionDB
                ' runs.
                rowResults(0).Delete()
            End If
        Next


        ' ColumnCount - 1 is the index of the last column, which is the memo. With the three columns from
        ' InitializeForm it is 3 - 1 = 2, the same SubItems(2) the upper grid uses.
        ColumnCount = ListView1.Columns.Count
        ' Same merge for the lower grid, with "S" positions and the amount in the opposite column:
        ' Credit for "I", Debit for "O"/"A", mirroring OpenPage.
        For j = 1 To ListView1.Headers.Count - 1
            For i = 0 To ListView1.Headers(j).Transactions.Count - 1
                temp = Trim(ListView1.Headers(j).Transactions(i).SubItems(1).Text)
                If temp = "" Then
                    temp = "0"
                End If

                If IsNothing(ListView1.Headers(j).Transactions(i).Tag) Then
                    NewRow = dtable.NewRow
                    dtable.Rows.Add(NewRow)
                    NewRow.Item("TDate") = "#" & Format(IncomingDateTimePicker.Value, "yyyy/MM/dd") & "#"
                    NewRow("TransNo") = pageNo
                    NewRow("Account") = Trim(ListView1.Headers(j).Transactions(i).text)
                    NewRow("TMemo") = Trim(ListView1.Headers(j).Transactions(i).SubItems(ColumnCount - 1).Text)
                    NewRow("HeaderNumber") = Trim(ListView1.Headers(j).HeaderNumber)
                    NewRow("PagePosition") = "S" & ListView1.Headers(j).Transactions(i).Index
                    NewRow("EntryWindow") = ObjectType
                    NewRow("TTime") = SaveTime
                    If ListView1.Headers(j).Transactions(i).forecolor.ToString <> SystemColors.WindowText.ToString Then
                        NewRow("SystemCreated") = True
                    End If
                    If ObjectType = "I" Then
                        NewRow("Credit") = CDbl(CDec(temp))
                    ElseIf ObjectType = "O" Or ObjectType = "A" Then
                        NewRow("Debit") = CDbl(CDec(temp))
                    End If

                    ' Same mixed-page rule as in the upper grid; the flags carry over between the
                    ' two grids.
                    If existingRowFlag Then
                        TransModifiedFlag = True
                    Else
                        newRowFlag = True
                    End If
                Else
                    Dim rowResults() As DataRow = dtable.Select("TransNo = " & CurrentPage & " and RecordNo= " & ListView1.Headers(j).Transactions(i).Tag.Substring(1))
                    If rowResults.Length = 0 Then
                        MessageBox.Show("Data error. Please restart the application.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Environment.Exit(0)
                    End If

                    NewRow = rowResults(0)
                    If ObjectType = "I" Then
                        If NewRow.Item("Credit") <> CDbl(CDec(temp)) Then
                            TransModifiedFlag = True
                        End If
                    ElseIf ObjectType = "O" Or ObjectType = "A" Then
                        If NewRow.Item("Debit") <> CDbl(CDec(temp)) Then
                            TransModifiedFlag = True
                        End If
                    End If
                    If NewRow.Item("Account") <> (Trim(ListView1.Headers(j).Transactions(i).text)) Or _
                       NewRow.Item("TMemo") <> Trim(ListView1.Headers(j).Transactions(i).SubItems(ColumnCount - 1).Text) Then
                        TransModifiedFlag = True
                    End If
                    If CurrentDate <> Format(IncomingDateTimePicker.Value, "yyyy/MM/dd") Then
                        TransModifiedFlag = True
                    End If

                    AuditDtbRow = AuditTrailTable.NewRow
                    AuditDtbRow("Account") = NewRow("Account")
                    AuditDtbRow("TDate") = NewRow("TDate").ToShortDateString
                    AuditDtbRow("TransNo") = pageNo
                    AuditDtbRow("TMemo") = NewRow("TMemo")
                    AuditDtbRow("EntryWindow") = ObjectType
                    AuditDtbRow("Debit") = NewRow("Debit")
                    AuditDtbRow("Credit") = NewRow("Credit")
                    TransactionList.Add(AuditDtbRow)

                    NewRow("TDate") = "#" & Format(IncomingDateTimePicker.Value, "yyyy/MM/dd") & "#"
                    NewRow("Account") = Trim(ListView1.Headers(j).Transactions(i).text)
                    NewRow("TransNo") = pageNo
                    NewRow("TMemo") = Trim(ListView1.Headers(j).Transactions(i).SubItems(ColumnCount - 1).Text)
                    NewRow("Modified") = True
                    NewRow("PagePosition") = "S" & ListView1.Headers(j).Transactions(i).Index
                    NewRow("EntryWindow") = ObjectType

                    If ObjectType = "I" Then
                        NewRow.Item("Credit") = CDbl(CDec(temp))
                    ElseIf ObjectType = "O" Or ObjectType = "A" Then
                        NewRow.Item("Debit") = CDbl(CDec(temp))
                    End If
                    If newRowFlag Then
                        TransModifiedFlag = True
                    Else
                        existingRowFlag = True

                    End If

                End If

                ' Current-values audit row for a lower-grid line, built the same way as for the
                ' upper grid.
                AuditDtbRow = AuditTrailTable.NewRow

                AuditDtbRow("Account") = Trim(ListView1.Headers(j).Transactions(i).text)
                AuditDtbRow("TDate") = "#" & Format(IncomingDateTimePicker.Value, "yyyy/MM/dd") & "#"
                AuditDtbRow("TransNo") = pageNo
                AuditDtbRow("TMemo") = Trim(ListView1.Headers(j).Transactions(i).SubItems(ColumnCount - 1).Text)
                AuditDtbRow("EntryWindow") = ObjectType
                AuditDtbRow("Debit") = NewRow("Debit")
                AuditDtbRow("Credit") = NewRow("Credit")
                AuditTrailList.Add(AuditDtbRow)

            Next
        Next

        ' Stored lines deleted from the lower grid are snapshotted into TransactionList and
        ' removed from dtable, as for the upper grid.
        For j = 0 To ListView1.DeletedTransactions.Count - 1
            If Not IsNothing(ListView1.DeletedTransactions(j).Tag) Then
                Dim rowResults() As DataRow = dtable.Select("TransNo = " & CurrentPage & "and RecordNo= " & ListView1.DeletedTransactions(j).Tag.Substring(1))

                If rowResults.Length = 0 Then
                    MessageBox.Show("Data error. Please restart the application.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Environment.Exit(0)
                End If
                TransModifiedFlag = True
                AuditDtbRow = AuditTrailTable.NewRow
                AuditDtbRow("Account") = rowResults(0)("Account")
                AuditDtbRow("TDate") = rowResults(0)("TDate").ToShortDateString
                AuditDtbRow("TransNo") = pageNo
                AuditDtbRow("TMemo") = rowResults(0)("TMemo")
                AuditDtbRow("EntryWindow") = ObjectType
                AuditDtbRow("Debit") = rowResults(0)("Debit")
                AuditDtbRow("Credit") = rowResults(0)("Credit")
                TransactionList.Add(AuditDtbRow)
                rowResults(0).Delete()
            End If
        Next

        If TransModifiedFlag Then
            Dim DeletedFlag As String
            ' No current lines on either grid means the whole entry was removed, and its "O" rows
            ' are flagged Deleted "Yes", which Button3_Click searches for. Otherwise the flag
            ' stays Nothing.
            If AuditTrailList.Count = 0 Then
                DeletedFlag = "Yes"
            End If
            ' Next batch number from the last loaded row. Example: a last AuditTrailNo of 41 gives
            ' 42, and an empty table gives 1.
            If AuditTrailTable.Rows.Count > 0 Then
                AuditTrailNo = AuditTrailTable.Rows(AuditTrailTable.Rows.Count - 1).Item("AuditTrailNo") + 1
            Else
                AuditTrailNo = 1
            End If

            ' Snapshots of old values are tagged "O" and carry the Deleted flag; current values
            ' are tagged "C".
            For j = 0 To TransactionList.Count - 1
                TransactionList.Item(j)("OriginalFlag") = "O"
                TransactionList.Item(j)("AuditTrailNo") = AuditTrailNo
                TransactionList.Item(j)("Deleted") = DeletedFlag

                AuditTrailTable.Rows.Add(CType(TransactionList.Item(j), DataRow))
            Next

            For j = 0 To AuditTrailList.Count - 1
                AuditTrailList.Item(j)("OriginalFlag") = "C"
                AuditTrailList.Item(j)("AuditTrailNo") = AuditTrailNo
                
                AuditTrailTable.Rows.Add(CType(AuditTrailList.Item(j), DataRow))
            Next
        End If
        ' Both tables are committed whether or not the entry counted as modified, so changes such
        ' as new PagePosition values are stored too.
        TransModifiedFlag = False

        transDB.UpdateTransactionDB()
        transDB.UpdateAuditTrailDB()
        ' The shared refresh is requested only when the user had edited the page.
        If ModifiedFlag Then
            SharedFunctions.SetNeedReresh(True)
        End If
        ModifiedFlag = False
        ' Clearing the deleted lists stops the next Save from processing the same removals again.
        ListView1.DeletedTransactions.Clear()
        ListView2.DeletedTransactions.Clear()
        Cursor = Cursors.Default
        Return DialogResult.OK
    End Function

    Public Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Sends an F1 keystroke, so help is handled as if the user had pressed F1.
        SendKeys.Send("{F1}")
    End Sub

    ''' <summary>
    ''' Returns 1 when the balance is not zero, checked before any row is touched. It then walks
    ''' both grids over line items (untagged, or tagged without an "H", "C" or "N" prefix). Lines
    ''' with no account and nothing else entered are removed; lines with an amount but no account,
    ''' or an account but no amount, are highlighted. It returns 2 for a missing account, which
    ''' takes precedence over 3 for a missing amount, and 0 otherwise.
    ''' </summary>
    Private Function DataCheck() As Integer
        UpdateBalance()

        ' Label7 holds the difference just computed, e.g. "0.00" gives 0.
        If CDec(Label7.Text) <> 0 Then
            Return 1
        End If

        ListView1.BeginUpdate()
        ListView2.BeginUpdate()
        Dim i As Integer
        Dim j As Integer
        Dim missingAccount, missingAmount As Boolean
        ' A While loop is used instead of For because removed rows shift the indices.
        While i <= ListView2.Items.Count - 1
            ' AndAlso binds tighter than Or, so the test is: no tag, or a tag that starts with
            ' none of "H", "C" or "N". Stored lines tagged "F…" or "S…" are checked as well.
            If IsNothing(ListView2.Items(i).Tag) Or _
                (Not IsNothing(ListView2.Items(i).Tag)) AndAlso (ListView2.Items(i).Tag.ToString.StartsWith("H") Or ListView2.Items(i).Tag.ToString.StartsWith("C") Or ListView2.Items(i).Tag.ToString.StartsWith("N")) = False Then
                If Trim(ListView2.Items(i).Text) = "" Then
                    ' Val("") is 0, so an empty amount counts as no amount.
                    If Val(ListView2.GetCell(i, 1)) = 0 And ListView2.GetCell(i, 2) = "" And ListView2.GetCell(i, 3) = "" Then
                        ListView2.Focus()
                        ' The line is removed from its header before the grid row goes, which
                        ' keeps the header's Transactions, which Save reads, in step with the
                        ' grid.
                        ListView2.DelHeaderTransaction(ListView2.GetActiveHeaderIndex(i), ListView2.Items(i))
                        ListView2.DelRow(i)
                        ' Steps back so that the increment below revisits the row that moved into
                        ' index i.
                        i = i - 1
                    Else
                        SharedFunctions.HighLightLine(ListView2, i)
                        missingAccount = True
                    End If
                ElseIf ListView2.GetCell(i, 1) = "" Then
                    SharedFunctions.HighLightLine(ListView2, i)
                    missingAmount = True

                End If
            End If
            i = i + 1
        End While

        While j <= ListView1.Items.Count - 1
            If IsNothing(ListView1.Items(j).Tag) Or _
                (Not IsNothing(ListView1.Items(j).Tag)) AndAlso (ListView1.Items(j).Tag.ToString.StartsWith("H") Or ListView1.Items(j).Tag.ToString.StartsWith("C") Or ListView1.Items(j).Tag.ToString.StartsWith("N")) = False Then

                If Trim(ListView1.Items(j).Text) = "" Then
                    ' In the lower grid, a blank line is one with no account, a zero or empty
                    ' amount, and an empty cell 2.
                    If Val(ListView1.GetCell(j, 1)) = 0 And ListView1.GetCell(j, 2) = "" Then
                        ListView1.Focus()
                        ListView1.DelHeaderTransaction(ListView1.GetActiveHeaderIndex(j), ListView1.Items(j))
                        ListView1.DelRow(j)
                        ' Steps back for the same reason as in the upper grid.
                        j = j - 1
                    Else
                        SharedFunctions.HighLightLine(ListView1, j)
                        missingAccount = True
                    End If
                ElseIf ListView1.GetCell(j, 1) = "" Then
                    SharedFunctions.HighLightLine(ListView1, j)
                    missingAmount = True
                End If
            End If
            j = j + 1
        End While


        ListView1.EndUpdate()
        ListView2.EndUpdate()

        If missingAccount Then
            Return 2
        ElseIf missingAmount Then
            Return 3
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Any cell edit in either grid marks the page modified; the balance is recomputed only when
    ''' column 1, the amount, changed.
    ''' </summary>
    Private Sub ListView_TransactionModified(ByRef sender As Object, ByVal row As Integer, ByVal col As Integer, ByVal name As String) Handles ListView1.TransactionModified, ListView2.TransactionModified
        ModifiedFlag = True


        If col = 1 Then
            UpdateBalance()
        End If
    End Sub

    ''' <summary>
    ''' A removed line may change either total, so the balance is recomputed.
    ''' </summary>
    Private Sub ListView_TransactionDeleted() Handles ListView1.TransactionDeleted, ListView2.TransactionDeleted
        ModifiedFlag = True
        UpdateBalance()
    End Sub

    ''' <summary>
    ''' Save and new: after a successful save, opens the next free entry number; a failed check
    ''' leaves the page as it is.
    ''' </summary>
    Public Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        ListView1.Focus()
        ListView2.Focus()
        If Save() = DialogResult.OK Then
            NewPage()
        End If
    End Sub

    ''' <summary>
    ''' Tab order runs date picker, upper grid, lower grid, then Button7 for transfers or Button4
    ''' for other entry windows.
    ''' </summary>
    Private Sub ListView1_JumpToNextControl() Handles ListView1.JumpToNextControl
        If ObjectType = "A" Then
            Button7.Focus()
        Else
            Button4.Focus()
        End If

    End Sub

    Private Sub ListView1_JumpToPreviousControl() Handles ListView1.JumpToPreviousControl
        ListView2.ListViewGotInputFocus()
    End Sub

    Private Sub ListView2_JumpToNextControl() Handles ListView2.JumpToNextControl
        ListView1.ListViewGotInputFocus()
    End Sub

    Private Sub ListView2_JumpToPreviousControl() Handles ListView2.JumpToPreviousControl
        IncomingDateTimePicker.Focus()

    End Sub

    ''' <summary>
    ''' Returns None to keep the form open (Cancel, or a failed save) and OK otherwise, and mirrors
    ''' that in the form's DialogResult. When changes are discarded or nothing was modified, it
    ''' clears every header's lines and both grids and calls UpdateHeaders. After a successful save
    ''' it returns OK without clearing them. The main window is restored from minimized before the
    ''' question is asked.
    ''' </summary>
    Private Function JournalEntryLeaveConfirm() As DialogResult
        ListView1.Focus()
        ListView2.Focus()
        BringToFront()
        Dim i As Integer
        If ModifiedFlag Then
            If MainFrm.getSingletonObject.WindowState = FormWindowState.Minimized Then
                MainFrm.getSingletonObject.WindowState = FormWindowState.Normal
            End If
            Dim Result As DialogResult
            Result = MessageBox.Show("Do you want to save your changes?", Text, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

            If Result = DialogResult.Cancel Then
                DialogResult = DialogResult.None
                Return DialogResult.None
            ElseIf Result = DialogResult.Yes Then
                ListView1.Focus()
                ListView2.Focus()
                If Save() = DialogResult.OK Then
                    DialogResult = DialogResult.OK
                    Return DialogResult.OK    'don't close 
                Else
                    DialogResult = DialogResult.None
                    Return DialogResult.None
                End If
            Else
                For i = 0 To AccountList.Headers.Count - 1
                    AccountList.Headers(i).ClearTransaction()
                Next
                ListView1.ResetListView()
                ListView2.ResetListView()

                ModifiedFlag = False
                ListView1.DeletedTransactions.Clear()
                ListView2.DeletedTransactions.Clear()
                DialogResult = DialogResult.OK
                AccountList.UpdateHeaders()
                Return DialogResult.OK    'don't close 
            End If
        Else
            For i = 0 To AccountList.Headers.Count - 1
                AccountList.Headers(i).ClearTransaction()
            Next
            ListView1.ResetListView()
            ListView2.ResetListView()
            ModifiedFlag = False
            DialogResult = DialogResult.OK
            AccountList.UpdateHeaders()
            Return DialogResult.OK    'don't close 
        End If
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves the window bounds while Normal, then asks through JournalEntryLeaveConfirm, restoring
    ''' MainFrmCloseEvent to its earlier value afterwards. None cancels the close. OK hides the form
    ''' and cancels the close, so the same form can be shown again. When the main window was
    ''' closing, that close is then started again.
    ''' </summary>
    Private Sub JournalEntryFrm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        If WindowState = FormWindowState.Normal Then
            LastLocation = Me.Location
            LastSize = Size
        End If

        Dim mainFrmClosing As Boolean = MainFrm.getSingletonObject.MainFrmCloseEvent
        Dim result As DialogResult = JournalEntryLeaveConfirm()
        MainFrm.getSingletonObject.MainFrmCloseEvent = mainFrmClosing
        If result = DialogResult.None Then
            e.Cancel = True
        ElseIf result = DialogResult.OK Then
            If mainFrmClosing Then
                Me.Visible = False
                DialogResult = DialogResult.None
                e.Cancel = True
                MainFrm.getSingletonObject.Close()
            Else
                Me.Visible = False
                DialogResult = DialogResult.None
                e.Cancel = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reloads the current page from the database, dropping unsaved edits in the grids.
    ''' </summary>
    Public Sub Reopen()
        OpenPage(CurrentPage)
    End Sub

    ''' <summary>
    ''' After confirmation, DeleteAllTransactions runs on both grids inside one update, and Save
    ''' records the result. When no line is left in either grid's headers, the old rows are written
    ''' to the audit trail with Deleted "Yes". A successful save then opens a new entry.
    ''' </summary>
    Public Sub DeleteTransaction()
        If MessageBox.Show("Are you sure you want to delete this transaction?", "Delete Transaction", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
   
            ListView1.BeginUpdate()
            ListView2.BeginUpdate()


            ListView1.DeleteAllTransactions()
            ListView2.DeleteAllTransactions()

            ListView1.EndUpdate()
            ListView2.EndUpdate()
            If Save() = DialogResult.OK Then
                NewPage()
            End If
        End If
    End Sub

    Private Sub JournalEntryFrm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ResizeListviews()
    End Sub

    ''' <summary>
    ''' The upper grid takes half of the form height minus 200, and both grids take the width minus
    ''' 16. Label3 and Label4 sit 4 below it, and the lower grid runs from 12 below Label3 to 4
    ''' above Label6. Example: height 600 gives an upper grid 200 high.
    ''' </summary>
    Public Sub ResizeListviews()
        ListView2.Height = ((Height - 200) / 2)
        ListView2.Width = Width - 16
        Label3.Top = ListView2.Top + ListView2.Height + 4
        Label4.Top = Label3.Top
        ListView1.Top = Label3.Top + Label3.Height + 12
        ListView1.Height = Label6.Top - 4 - ListView1.Top
        ListView1.Width = Width - 16
    End Sub

    Private Sub JournalEntryFrm_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' A form hidden while minimized returns to Normal at its last location, so it does not
        ' reappear minimized.
        If Not Visible AndAlso WindowState = FormWindowState.Minimized Then
            WindowState = FormWindowState.Normal
            Location = LastLocation
        End If

        ' The header font is freed when the form is hidden on close, so it is rebuilt each time
        ' the form becomes visible.
        If Visible Then
            SetHeaderFontStyle()
        End If

    End Sub

    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        ' The header font is freed once JournalEntryFrm_Closing, which runs first, has hidden the
        ' form; a close answered Cancel keeps the form and its font. SetHeaderFontStyle makes a
        ' new one when the form becomes visible again.
        If hHeaderFont > 0 And Not Visible Then
            DeleteObject(hHeaderFont)
            hHeaderFont = 0
        End If

    End Sub

    ''' <summary>
    ''' One of "I", "O" or "A"; must be set before InitializeForm and OpenPage.
    ''' </summary>
    Public Property ObjectType() As String
        Get
            Return tObjectType
        End Get
        Set(ByVal Value As String)
            tObjectType = Value
        End Set
    End Property

    ''' <summary>
    ''' Set by OpenPage from its page argument; Reopen passes it back in.
    ''' </summary>
    Public Property CurrentPage() As Long
        Get
            Return tCurrentPage
        End Get
        Set(ByVal Value As Long)
            tCurrentPage = Value
        End Set
    End Property

    Public Property ModifiedFlag() As Boolean
        Get
            Return tModifiedFlag
        End Get
        Set(ByVal Value As Boolean)
            tModifiedFlag = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored as "yyyy/MM/dd" text so that Save can compare it directly with the picker's formatted
    ''' date.
    ''' </summary>
    Public Property CurrentDate() As String
        Get
            Return tCurrentDate
        End Get
        Set(ByVal Value As String)
            tCurrentDate = Value
        End Set
    End Property

    ''' <summary>
    ''' Headers and their lines for this form; must be assigned before OpenPage.
    ''' </summary>
    Public Property AccountList() As TAccountList
        Get
            Return taList
        End Get
        Set(ByVal Value As TAccountList)
            taList = Value
        End Set
    End Property

    
End Class
