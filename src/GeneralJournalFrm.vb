' Edits one general journal entry: the Transactions rows that share a TransNo and have EntryWindow
' "G", shown as account, debit, credit and memo lines in ListView1 with a running balance.
' OpenPage loads the rows into dtable and AccountList.GeneralJournalHeader, UpdateForm copies
' those items into ListView1, and UpdateBalance totals them. List edits raise events that set
' ModifiedFlag, and every navigation, close or save path checks that flag first. Save validates
' the lines, writes them back into the same dtable by RecordNo, records before and after images in
' AuditTrail, and then pushes both tables through transDB. The form is used as one shared
' instance, and closing it hides it.
Imports System.Data.OleDb

Public Class GeneralJournalFrm

#Region " Shared Variables "

    ''' <summary>
    ''' Backing field for AccountList; its GeneralJournalHeader holds the list items that OpenPage
    ''' builds and UpdateForm displays.
    ''' </summary>
    Private taList As TAccountList
    ''' <summary>
    ''' The single data access object behind every Transactions and AuditTrail query and update on
    ''' this form.
    ''' </summary>
    Protected transDB As AccessDB
    ''' <summary>
    ''' Rows of the page last loaded by GetTransTable. Save adds, edits and deletes rows here before
    ''' UpdateTransactionDB, so it must belong to the page shown in ListView1.
    ''' </summary>
    Protected dtable As DataTable
    ''' <summary>
    ''' Reloaded in full on each Save; new audit rows are appended to it and its last row seeds the
    ''' next AuditTrailNo.
    ''' </summary>
    Protected AuditTrailTable As DataTable
    ''' <summary>
    ''' Set to "G" in the constructor; every query filters EntryWindow by it, and ListView1 receives
    ''' it as its window type.
    ''' </summary>
    Protected ObjectType As String
    Protected positionIndex As Integer
    Private tax(6) As Integer

    ''' <summary>
    ''' Set by the list view's modified and deleted events and cleared after a save or a discard; a
    ''' True value triggers the "save your changes" prompt.
    ''' </summary>
    Private tModifiedFlag As Boolean
#End Region

#Region " Local Variables "

    ''' <summary>
    ''' TransNo of the entry on screen, set by OpenPage; Save reads the same number back from
    ''' Label8.
    ''' </summary>
    Private tCurrentPage As Long
    ''' <summary>
    ''' Date of the loaded entry as "yyyy/MM/dd". Save compares the date picker against it to detect
    ''' a date change on saved lines.
    ''' </summary>
    Private tCurrentDate As String
    ''' <summary>
    ''' TTime of the loaded entry, or the clock time when an empty page was opened; every new row
    ''' that Save adds gets this value.
    ''' </summary>
    Private SaveTime As String

#End Region

#Region " Properties "
    Property CurrentPage() As Long
        Get
            Return tCurrentPage
        End Get
        Set(ByVal Value As Long)
            tCurrentPage = Value
        End Set
    End Property

    Property ModifiedFlag() As Boolean
        Get
            Return tModifiedFlag
        End Get
        Set(ByVal Value As Boolean)
            tModifiedFlag = Value
        End Set
    End Property
    Property CurrentDate() As String
        Get
            Return tCurrentDate
        End Get
        Set(ByVal Value As String)
            tCurrentDate = Value
        End Set
    End Property
    Property AccountList() As TAccountList
        Get
            Return taList
        End Get
        Set(ByVal Value As TAccountList)
            taList = Value
        End Set
    End Property

#End Region

#Region " System Methods "
    ''' <summary>
    ''' The shared instance; the constructor assigns it, so any instance built directly also becomes
    ''' the one getSingletonObject returns.
    ''' </summary>
    Private Shared Singleton As GeneralJournalFrm
    ''' <summary>
    ''' Stored by the Closing handler only in Normal state; VisibleChanged restores the location
    ''' when the form is hidden while minimized.
    ''' </summary>
    Public LastLocation As Point
    Public LastSize As Size

    ''' <summary>
    ''' GDI handle of the bold header font. SetHeaderFontStyle deletes the old handle before it
    ''' creates a new one, and Form1_Closing releases it when the form is hidden.
    ''' </summary>
    Public hHeaderFont As Long
    Public Const optBold = 0
    Public Const optItalic = 1
    Public Const optUnderlined = 2
    Public Const optStrikeout = 3

    Public Const LVM_FIRST = &H1000
    ''' <summary>
    ''' 0x1000 + 31 = 0x101F, the list view message that returns the handle of the list's header
    ''' control.
    ''' </summary>
    Public Const LVM_GETHEADER = LVM_FIRST + 31

    Public Const FW_NORMAL = 400
    Public Const FW_BOLD = 700

    Public Const WM_SETFONT = &H30
    Public Const WM_GETFONT = &H31
    Public Const LF_FACESIZE = 32
    Public Declare Function GetObject Lib "gdi32" Alias "GetObjectA" (ByVal hObject As Integer, ByVal nCount As Integer, ByRef lpObject As Object) As Integer
    Public Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal Msg As Integer, ByVal wParam As Integer, ByRef lParam As Object) As Integer
    ''' <summary>
    ''' Builds a GDI font from a LogFont laid out as the Win32 LOGFONT structure; the returned
    ''' handle must later be freed with DeleteObject.
    ''' </summary>
    Public Declare Function CreateFontIndirect Lib "gdi32" Alias "CreateFontIndirectA" (ByRef lpLogFont As LogFont) As Integer
    Public Declare Function SelectObject Lib "gdi32" Alias "SelectObject" (ByVal hDC As Integer, ByVal hObject As Integer) As Integer
    Public Declare Function DeleteObject Lib "gdi32" Alias "DeleteObject" (ByVal hObject As Integer) As Integer

    ''' <summary>
    ''' Mirrors the Win32 LOGFONT field order and sizes. The face name is marshalled inline as a
    ''' fixed buffer of LF_FACESIZE (32) characters, so the fields must not be reordered.
    ''' </summary>
    Public Structure LogFont
        Dim nHeight As Integer
        Dim nWidth As Integer
        Dim nEscapement As Integer
        Dim nOrientation As Integer
        Dim fnWeight As Integer
        Dim fdwItalic As Byte
        Dim fdwUnderline As Byte
        Dim fdwStrikeOut As Byte
        Dim fdwCharSet As Byte
        Dim fdwOutputPrecision As Byte
        Dim fdwClipPrecision As Byte
        Dim fdwQuality As Byte
        Dim fdwPitchAndFamily As Byte
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=LF_FACESIZE)> Dim lpszFace As String
    End Structure

    ''' <summary>
    ''' Runs each time the form becomes visible. It finds the list's header window, fills a LogFont
    ''' with only the weight and height set and the rest left at zero, creates the font, and sends
    ''' it to the header.
    ''' </summary>
    Private Sub SetHeaderFontStyle()
        ' The header font goes through user32 and gdi32, which only Windows has.
        If Environment.OSVersion.Platform <> PlatformID.Win32NT Then Return
        Dim hWEnd As Long
        Dim hWnd As Integer
        Dim hFont As Long
        Dim hPrevFont As Long
        Dim lFont As LogFont

        hWnd = ListView1.Handle.ToInt32

        ' The header is a separate child window, so the font messages below go to hWEnd and not to
        ' the list view itself.
        hWEnd = SendMessage(hWnd, LVM_GETHEADER, 0, 0)
        hFont = SendMessage(hWEnd, WM_GETFONT, 0, 0)

        ' Set the font
        lFont.fnWeight = FW_BOLD
        ' A positive nHeight asks GDI for a cell height of 15 logical units.
        lFont.nHeight = 15

        ' Frees the font from the previous showing, so repeated showing does not accumulate
        ' handles; on the first call the handle is still 0.
        DeleteObject(hHeaderFont)

        hHeaderFont = CreateFontIndirect(lFont)
        ' Select the font
        hPrevFont = SelectObject(hWEnd, hHeaderFont)
        SendMessage(hWEnd, WM_SETFONT, hHeaderFont, True) ' re-draws the header
    End Sub

    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Releases the GDI font handle made for the list header of a hidden form. This runs before
        ' the prompt of GeneralJournalFrm_Closing, which may keep the form shown, so a shown form
        ' keeps its font until SetHeaderFontStyle replaces it.
        If hHeaderFont > 0 And Not Visible Then Call DeleteObject(hHeaderFont) : hHeaderFont = 0
    End Sub

    ''' <summary>
    ''' InitializeComponent must run before InitializeForm because InitializeForm configures
    ''' controls it creates. AccountList and transDB exist before any page loads. No page is opened
    ''' here, so callers must use OpenPage or NewPage.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        ObjectType = "G"
        AccountList = New TAccountList


        transDB = New AccessDB
        InitializeForm()
        Singleton = Me
    End Sub

#End Region

    ''' <summary>
    ''' Returns the shared instance and creates one only when none exists yet.
    ''' </summary>
    Friend Shared Function getSingletonObject() As GeneralJournalFrm
        If IsNothing(Singleton) Then
            Singleton = New GeneralJournalFrm
            Return Singleton
        Else
            Return Singleton
        End If
    End Function

    ''' <summary>
    ''' Sets up four columns whose editor types go in the same order: an account combobox, numeric
    ''' boxes for debit and credit, and plain text for the memo. A width of -1 sizes each column to
    ''' its widest item.
    ''' </summary>
    Protected Sub InitializeForm()
        IncomingDateTimePicker.CustomFormat = "dd MMMM yyyy"

        ListView1.ParentWindowType = ObjectType

        ListView1.Columns.Add("Account Name", -1, HorizontalAlignment.Left)
        ListView1.Columns.Add("Debit", -1, HorizontalAlignment.Right)
        ListView1.Columns.Add("Credit", -1, HorizontalAlignment.Right)
        ListView1.Columns.Add("Memo", -1, HorizontalAlignment.Left)

        Dim lvColType As Object = New ArrayList
        lvColType.add(CustomGridView.ComboboxListView.ColumnType.GeneralJournalCombobox)
        lvColType.add(CustomGridView.ComboboxListView.ColumnType.NumTextbox)
        lvColType.add(CustomGridView.ComboboxListView.ColumnType.NumTextbox)
        lvColType.add(CustomGridView.ComboboxListView.ColumnType.Textbox)
        ListView1.SetColumType(lvColType)


    End Sub
    Public Sub GetTransTable()
        ' Sorts by the first character of PagePosition and then by its numeric remainder, so "F10"
        ' comes after "F9" instead of after "F1", and lines come back in the order they were
        ' saved.
        Dim selStr As String = "select * from Transactions " + _
                                "where TransNo = " + CStr(CurrentPage) + _
                                " and EntryWindow = '" + ObjectType + "'" + _
                                " order by left(PagePosition,1), val(mid(PagePosition,2,len(PagePosition)))"
        dtable = transDB.GetTransactionTable(selStr)
    End Sub
    ''' <summary>
    ''' The page string is converted to Long through CurrentPage. Each loaded row becomes a
    ''' ListViewItem whose Tag is its RecordNo; Save and DataCheck treat a Tag as the mark of a line
    ''' that is already stored.
    ''' </summary>
    Public Sub OpenPage(ByVal page As String)
        Dim i As Integer
        Dim lvItem As ListViewItem
        Dim debitvalue, creditvalue As String

        CurrentPage = page
        GetTransTable()

        If dtable.Rows.Count > 0 Then
            ' All lines of an entry share one date and time, so the first row supplies them. An
            ' empty page takes the picker's current date and the current clock time.
            CurrentDate = Format(dtable.Rows(0)("TDate"), "yyyy/MM/dd")
            SaveTime = dtable.Rows(0)("TTime").ToString
        Else
            CurrentDate = Format(IncomingDateTimePicker.Value, "yyyy/MM/dd")
            SaveTime = Format(System.DateTime.Now, "HH:mm:ss")
        End If
        ' DateValue turns the stored "yyyy/MM/dd" string back into the picker's value.
        IncomingDateTimePicker.Value = DateValue(CurrentDate)

        Label8.Text = CurrentPage

        '*** Fill listviews
        AccountList.GeneralJournalHeader.ClearTransaction()

        For i = 0 To dtable.Rows.Count - 1
            lvItem = New ListViewItem
            lvItem.Tag = dtable.Rows(i)("RecordNo").ToString

            lvItem.Text = dtable.Rows(i)("Account").ToString

            ' Save flags any line whose ForeColor differs from WindowText as SystemCreated, so
            ' this colouring is what keeps the flag through later saves.
            If CBool(dtable.Rows(i)("SystemCreated")) = True Then
                lvItem.UseItemStyleForSubItems = False
                lvItem.ForeColor = SharedFunctions.TaxForeColor
                lvItem.BackColor = SharedFunctions.TaxBackColor
            End If
            debitvalue = dtable.Rows(i)("Debit").ToString
            creditvalue = dtable.Rows(i)("Credit").ToString

            ' A nonzero debit is formatted. A zero debit is shown only when the debit has a value
            ' and the credit is empty. Otherwise the cell is left blank.
            If Val(debitvalue) <> 0 Then
                debitvalue = FormatNumber(debitvalue, , TriState.True, TriState.False, TriState.True)
            ElseIf debitvalue <> "" And creditvalue = "" Then
                debitvalue = FormatNumber(debitvalue, , TriState.True, TriState.False, TriState.True)
            Else
                debitvalue = ""
            End If
            lvItem.SubItems.Add(debitvalue)
            ' This test uses debitvalue after its formatting above. For example, Debit 0 with
            ' Credit 0 blanks the debit, so the credit shows as a zero. Debit 0 with Credit 50
            ' leaves the debit blank and shows 50.00.
            If Val(creditvalue) <> 0 Then
                creditvalue = FormatNumber(creditvalue, , TriState.True, TriState.False, TriState.True)
            ElseIf creditvalue <> "" And debitvalue = "" Then
                creditvalue = FormatNumber(creditvalue, , TriState.True, TriState.False, TriState.True)
            Else

                creditvalue = ""
            End If
            lvItem.SubItems.Add(creditvalue)
            lvItem.SubItems.Add(dtable.Rows(i)("TMemo").ToString)

            ' Items go to GeneralJournalHeader, not straight into ListView1; UpdateForm copies
            ' them into the list.
            AccountList.GeneralJournalHeader.AddTransaction(lvItem)
        Next

        ' The list must be filled before UpdateBalance, which reads its cells.
        UpdateForm()
        UpdateBalance()
        IncomingDateTimePicker.Focus()
    End Sub
    ''' <summary>
    ''' Rebuilds the list from GeneralJournalHeader between BeginUpdate and EndUpdate. It then
    ''' appends a gray "Create new..." row tagged "N"; DataCheck skips tags that start with "N".
    ''' Columns are sized after EndUpdate, once all rows are in place.
    ''' </summary>
    Private Sub UpdateForm()
        Dim i As Integer

        ListView1.BeginUpdate()
        ListView1.ResetListView()
        ListView1.EnabledFlag = True
        ListView1.SetAccountlist(AccountList, ObjectType)
        ListView1.AddHeader(AccountList.GeneralJournalHeader, -1)
        Dim lvitem As ListViewItem
        For i = 0 To AccountList.GeneralJournalHeader.Transactions.Count - 1
            lvitem = CType(AccountList.GeneralJournalHeader.Transactions.Item(i), ListViewItem)
            lvitem.Text = lvitem.Text
            ListView1.Items.Add(lvitem)

        Next
        ListView1.Items.Add("Create new...")

        ListView1.Items(ListView1.Items.Count - 1).ForeColor = System.Drawing.Color.Gray

        ListView1.Items(ListView1.Items.Count - 1).Tag = "N"

        ListView1.EndUpdate()

        ListView1.AdjustColumns()
    End Sub
    ''' <summary>
    ''' Adds debit minus credit over every row that is not bold and has any amount; non-numeric
    ''' cells count as 0. For example, lines of 100.00 debit and 60.00 credit give 40.00 in black,
    ''' and the reverse gives -40.00 in red. DataCheck reads the result back from Label7.
    ''' </summary>
    Sub UpdateBalance()
        Dim i As Integer
        Dim balance As Double
        Dim debitstr, creditstr As String
        For i = 0 To ListView1.Items.Count - 1
            If Not (ListView1.Items(i).Font.Bold) And ((ListView1.GetCell(i, 1) <> "") Or (ListView1.GetCell(i, 2) <> "")) Then
                debitstr = ListView1.GetCell(i, 1)
                If Not IsNumeric(debitstr) Then
                    debitstr = "0"
                End If
                creditstr = ListView1.GetCell(i, 2)
                If Not IsNumeric(creditstr) Then
                    creditstr = "0"
                End If
                balance += CDbl(CDec(debitstr)) - CDbl(CDec(creditstr))
            End If
        Next
        Label7.Text = FormatNumber(balance, 2, TriState.True, TriState.False, TriState.True)
        ' Val stops at a group separator, so "-1,234.00" reads as -1. The sign still survives,
        ' which is all this test needs.
        If Val(Label7.Text) < 0 Then
            Label7.ForeColor = Color.Red
        Else
            Label7.ForeColor = Color.Black
        End If
    End Sub

    ''' <summary>
    ''' Go To. With unsaved edits, Cancel stays put, Yes goes on only after a successful Save, and
    ''' No reloads the page from the database. A blank or zero number in the dialog does nothing.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If ModifiedFlag Then
            Dim returnValue As DialogResult
            returnValue = MessageBox.Show("Do you want to save your changes?", Me.Text, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

            If returnValue = DialogResult.Cancel Then
                Exit Sub
            ElseIf returnValue = DialogResult.Yes Then
                If Save() <> DialogResult.OK Then
                    Exit Sub
                End If
            Else
                ModifiedFlag = False
                Reopen()
            End If
        End If

        Dim GoToForm As New GoToPageFrm
        If GoToForm.ShowDialog() = DialogResult.OK And Val(GoToForm.TextBox1.Text) <> 0 Then
            '*** Added in Saving. Checking if part of the transaction
            ' has been saved.

            Dim SelectStr As String = "select TransNo from Transactions" + _
                                  " where EntryWindow = '" + ObjectType + "'" + _
                                  " and TransNo = " + CStr(Val(GoToForm.TextBox1.Text))
            Dim ltable As DataTable = transDB.GetTransactionTable(SelectStr)

            ' An existing number opens directly. A number found only as deleted in AuditTrail is
            ' reported and the current page reloads. Any other number opens a new page through
            ' NewPage, which uses the next free number rather than the typed one: typing 500 when
            ' the last entry is 20 opens 21.
            If ltable.Rows.Count > 0 Then
                Label8.Text = ltable.Rows(0).Item("TransNo")
                OpenPage(Label8.Text)
            Else
                Dim tempTable As DataTable = transDB.GetAuditTrailTable("select * from AuditTrail where TransNo = " + _
                                                                        CStr(Val(GoToForm.TextBox1.Text)) + " and Deleted = 'Yes' and EntryWindow = '" + ObjectType + "'")
                If tempTable.Rows.Count > 0 Then
                    MessageBox.Show(Me.Text + " Entry # " + CStr(Val(GoToForm.TextBox1.Text)) + " has been deleted.", "", MessageBoxButtons.OK)
                    Reopen()
                    Exit Sub
                Else '*** Added to fix Entry # going above the current entry no.
                    NewPage()
                    Exit Sub
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Next entry: opens the smallest TransNo above the current one, or a new page when none
    ''' exists. Choosing No needs no reload because another page opens anyway.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        If ModifiedFlag Then
            Dim returnValue As DialogResult
            returnValue = MessageBox.Show("Do you want to save your changes?", Me.Text, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

            If returnValue = DialogResult.Cancel Then
                Exit Sub
            ElseIf returnValue = DialogResult.Yes Then
                If Save() <> DialogResult.OK Then
                    Exit Sub
                End If

            Else
                ModifiedFlag = False
            End If
        End If

        Dim SelectStr As String = "select TransNo from Transactions" + _
                                  " where EntryWindow = '" + ObjectType + "'" + _
                                  " and TransNo > " + CStr(CurrentPage) + " order by TransNo"
        Dim ltable As DataTable = transDB.GetTransactionTable(SelectStr)
        If ltable.Rows.Count > 0 Then
            Label8.Text = ltable.Rows(0).Item("TransNo")
            OpenPage(Label8.Text)
        Else
            NewPage()
        End If
    End Sub

    ''' <summary>
    ''' Previous entry: opens the largest TransNo below the current one. At the first entry it
    ''' reloads the current page, which drops any edits the user chose not to save.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        If ModifiedFlag Then
            Dim returnValue As DialogResult
            returnValue = MessageBox.Show("Do you want to save your changes?", Me.Text, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

            If returnValue = DialogResult.Cancel Then
                Exit Sub
            ElseIf returnValue = DialogResult.Yes Then
                If Save() <> DialogResult.OK Then
                    Exit Sub
                End If
            Else
                ModifiedFlag = False
            End If
        End If

        Dim SelectStr As String = "select TransNo from Transactions" + _
                                  " where EntryWindow = '" + ObjectType + "'" + _
                                  " and TransNo < " + CStr(CurrentPage) + " order by TransNo desc"
        Dim ltable As DataTable = transDB.GetTransactionTable(SelectStr)
        If ltable.Rows.Count > 0 Then
            Label8.Text = ltable.Rows(0).Item("TransNo")
            OpenPage(Label8.Text)
        Else
            Reopen()
        End If
    End Sub

    ''' <summary>
    ''' Tab forward from the date moves straight into the list.
    ''' </summary>
    Private Sub IncomingDateTimePicker_TabKeyPressed(ByVal forward As Boolean) Handles IncomingDateTimePicker.TabKeyPressed
        'Add a row in listview
        If forward Then
            ListView1.ListViewGotInputFocus()
        End If
    End Sub

    ''' <summary>
    ''' The new number has no rows yet, so OpenPage shows an empty page dated from the picker.
    ''' </summary>
    Public Sub NewPage()
        OpenPage(GetNextEntryNo())
    End Sub

    ''' <summary>
    ''' Takes the highest TransNo in Transactions plus 1, then raises it to the highest TransNo in
    ''' AuditTrail plus 1. Numbers of entries that now exist only in the audit trail are therefore
    ''' not reused. Example: Transactions max 12 and AuditTrail max 15 give 16; both tables empty
    ''' give 1.
    ''' </summary>
    Private Function GetNextEntryNo() As Integer
        Dim SelectStr As String = "select TransNo from Transactions" + _
                        " where EntryWindow = '" + ObjectType + "' order by TransNo desc"
        Dim ltable As DataTable = transDB.GetTransactionTable(SelectStr)
        Dim intEntryNo As Integer = 1
        If ltable.Rows.Count > 0 Then
            intEntryNo = ltable.Rows(0).Item("TransNo") + 1
        End If

        '* Added to fix number being reused problems
        ltable = transDB.GetAuditTrailTable("select TransNo from AuditTrail" + _
                                   " where EntryWindow = '" + ObjectType + "' order by TransNo desc")

        If ltable.Rows.Count > 0 Then
            If intEntryNo < ltable.Rows(0).Item("TransNo") + 1 Then
                intEntryNo = ltable.Rows(0).Item("TransNo") + 1
            End If
        End If

        Return intEntryNo
    End Function
    ''' <summary>
    ''' Hides the list's in-place editors so none stays visible or dropped down after focus leaves
    ''' the form.
    ''' </summary>
    Private Sub GeneralJournalFrm_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Leave
        ListView1.cbTextbox.Visible = False
        ListView1.cbCombobox.DroppedDown = False
        ListView1.cbCombobox.Visible = False
        ListView1.cbButton.Visible = False

    End Sub
    ' Save saves the current page only
    Protected Function Save() As DialogResult
        ' Save returns Cancel when DataCheck reports a problem. Otherwise, for each line, an
        ' untagged line becomes a new dtable row, and a tagged line updates its row found by
        ' RecordNo and queues a before-image. Every line queues an after-image, and tagged deleted
        ' lines are removed and queued. The audit rows are added only when ValueChangedFlag is
        ' set, and both tables are then written.
        Dim debitAmount, creditAmount As String
        Dim ValueChangedFlag As Boolean
        Dim newRowFlag As Boolean
        Dim existingRowFlag As Boolean
        Dim i As Integer
        Dim modifiedRow As DataRow

        Dim dataCheckReturnValue As Integer = DataCheck()
        If dataCheckReturnValue = 1 Then
            MessageBox.Show("Balance should be zero before saving!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return DialogResult.Cancel
        ElseIf dataCheckReturnValue = 2 Then
            MessageBox.Show("Account Name and Debit/Credit should be entered for each line, before it can be saved!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return DialogResult.Cancel
        ElseIf dataCheckReturnValue = 3 Then
            MessageBox.Show("Account Name and Debit/Credit should be entered for each line, before it can be saved!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return DialogResult.Cancel
        End If

        Me.Cursor = Cursors.WaitCursor
        ' Label8 always holds the open entry's number, set by OpenPage and the navigation buttons.
        Dim transNo As Integer = CInt(Val(Label8.Text.Trim))


        Dim tempDeletedTrans As New ArrayList
        Dim AuditInsertTrans As New ArrayList

        Dim columnCount As Integer = ListView1.Columns.Count
        ' The whole audit table is loaded so new rows can be appended and the next AuditTrailNo
        ' read from its last row.
        AuditTrailTable = transDB.GetAuditTrailTable("select * from AuditTrail")
        For i = 0 To ListView1.Headers(0).Transactions.Count - 1
            debitAmount = Trim(ListView1.Headers(0).Transactions.Item(i).SubItems.Item(1).Text)
            creditAmount = Trim(ListView1.Headers(0).Transactions.Item(i).SubItems.Item(2).Text)

            If IsNothing(ListView1.Headers(0).Transactions.Item(i).Tag) Then    'Check if the row in the listview has been saved

                modifiedRow = dtable.NewRow
                dtable.Rows.Add(modifiedRow)

                modifiedRow("TDate") = "#" + Format(IncomingDateTimePicker.Value, "yyyy/MM/dd") + "#"
                modifiedRow("TransNo") = transNo
                modifiedRow("Account") = Trim(ListView1.Headers(0).Transactions.Item(i).text)
                modifiedRow("TMemo") = Trim(ListView1.Headers(0).Transactions.Item(i).SubItems.Item(columnCount - 1).Text)
                modifiedRow("HeaderNumber") = ""
                ' PagePosition is "F" followed by the line's current list index, for example "F0"
                ' and "F1". GetTransTable sorts on it, so the saved order follows the list order.
                modifiedRow("PagePosition") = "F" & ListView1.Headers(0).Transactions.Item(i).index
                If debitAmount <> "" Then
                    modifiedRow("Debit") = CDbl(CDec(debitAmount))
                Else
                    modifiedRow("Debit") = DBNull.Value
                End If
                If creditAmount <> "" Then
                    modifiedRow("Credit") = CDbl(CDec(creditAmount))
                Else
                    modifiedRow("Credit") = DBNull.Value
                End If

                modifiedRow("EntryWindow") = "G"
                modifiedRow("TTime") = SaveTime
                '*** End Save Page In TransactionDB DataTable
                Dim strColor As String
                ' Mirrors OpenPage: a line that is not drawn in WindowText is stored as
                ' SystemCreated.
                strColor = ListView1.Headers(0).Transactions.Item(i).forecolor.ToString
                If strColor <> SystemColors.WindowText.ToString Then
                    modifiedRow("SystemCreated") = True
                End If

                '*** Set Flags
                If existingRowFlag Then
                    ValueChangedFlag = True
                Else
                    newRowFlag = True
                End If
            Else '*** The row does exists in the listview and entry has been saved use the RecordNo
                Dim rowResults() As DataRow
                ' A tagged line with no matching row means the list and dtable are out of step,
                ' and the application exits.
                rowResults = dtable.Select("TransNo = " + CStr(CurrentPage) + _
                " and RecordNo= " + ListView1.Headers(0).Transactions.Item(i).Tag.ToString)
                If rowResults.Length = 0 Then
                    MessageBox.Show("Data error. Please restart the application.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Environment.Exit(0)
                End If

                '*** Save Page In TransactionDB DataTable
                modifiedRow = rowResults(0)

                ' A blank amount and a zero amount count as the same. For example, a stored Credit
                ' of 50 compared with "50.00" is unchanged, while a blank cell against a stored 50
                ' is a change.
                If Val(creditAmount) = 0 Then  'No Value entered
                    If Val(modifiedRow("Credit").ToString) <> 0 Then
                        '*** Flags Change
                        ValueChangedFlag = True
                    End If
                Else
                    If Val(modifiedRow("Credit").ToString) <> CDec(creditAmount) Then
                        '*** Flags Change
                        ValueChangedFlag = True
                    End If
                End If

                If Val(debitAmount) = 0 Then
                    If Val(modifiedRow("Debit").ToString) <> 0 Then
                        ValueChangedFlag = True
                    End If
                Else
                    If Val(modifiedRow("Debit").ToString) <> CDec(debitAmount) Then
                        '*** Flags Change
                        ValueChangedFlag = True
                    End If
                End If

                If (modifiedRow("Account") <> Trim(ListView1.Headers(0).Transactions.Item(i).text)) Or _
                  (modifiedRow("TMemo") <> Trim(ListView1.Headers(0).Transactions.Item(i).SubItems.Item(columnCount - 1).Text)) Then
                    '*** Flags Change
                    ValueChangedFlag = True
                End If

                ' A changed entry date counts as a change for every saved line, even when the line
                ' itself was not edited.
                If CurrentDate <> Format(IncomingDateTimePicker.Value, "yyyy/MM/dd") Then
                    '*** Flags Change
                    ValueChangedFlag = True
                End If
                '*** Saving Audit Trail 
                Dim aRow As DataRow = AuditTrailTable.NewRow
                ' The before-image must be captured here, before the assignments below overwrite
                ' modifiedRow. It is queued with the deletions and later marked "O".
                aRow("Account") = modifiedRow("Account")
                aRow("TDate") = modifiedRow("TDate").ToShortDateString
                aRow("TransNo") = transNo
                aRow("TMemo") = modifiedRow("TMemo")
                aRow("EntryWindow") = ObjectType
                aRow("Debit") = modifiedRow("Debit")
                aRow("Credit") = modifiedRow("Credit")
                tempDeletedTrans.Add(aRow)

                '*** Save the one for the datatable
                modifiedRow("TDate") = "#" + Format(IncomingDateTimePicker.Value, "yyyy/MM/dd") + "#"
                modifiedRow("Account") = Trim(ListView1.Headers(0).Transactions.Item(i).text)
                modifiedRow("TransNo") = transNo
                modifiedRow("TMemo") = Trim(ListView1.Headers(0).Transactions.Item(i).SubItems.Item(columnCount - 1).Text)
                ' Every saved existing line is marked Modified on each save, whether or not its
                ' values changed.
                modifiedRow("Modified") = True
                If debitAmount <> "" Then
                    modifiedRow("Debit") = CDbl(CDec(debitAmount))
                Else
                    modifiedRow("Debit") = DBNull.Value
                End If
                If creditAmount <> "" Then
                    modifiedRow("Credit") = CDbl(CDec(creditAmount))
                Else
                    modifiedRow("Credit") = DBNull.Value
                End If
                modifiedRow("EntryWindow") = "G"
                modifiedRow("PagePosition") = "F" & ListView1.Headers(0).Transactions.Item(i).index

                '*** Set Flags
                If newRowFlag Then
                    ValueChangedFlag = True
                Else
                    existingRowFlag = True
                End If
            End If
            ' After-image for every current line, new or existing. Debit and Credit come from
            ' modifiedRow, so they hold the converted numbers or DBNull.
            Dim BRow As DataRow = AuditTrailTable.NewRow
            BRow("Account") = Trim(ListView1.Headers(0).Transactions.Item(i).text)
            BRow("TDate") = "#" + Format(IncomingDateTimePicker.Value, "yyyy/MM/dd") + "#"
            BRow("TransNo") = transNo
            BRow("TMemo") = Trim(ListView1.Headers(0).Transactions.Item(i).SubItems.Item(columnCount - 1).Text)
            BRow("EntryWindow") = ObjectType
            BRow("Debit") = modifiedRow("Debit")
            BRow("Credit") = modifiedRow("Credit")
            AuditInsertTrans.Add(BRow)
            '*** End Save Page In AudittrailDB DataTable
        Next

        ' Only tagged lines exist in the database; deleted lines that were never saved need no
        ' audit and are dropped. Delete marks the row so UpdateTransactionDB removes it.
        For i = 0 To ListView1.DeletedTransactions.Count - 1
            If Not IsNothing(ListView1.DeletedTransactions.Item(i).Tag) Then 'Exclude the deleted transaction lines that are not existing entries 
                Dim result As DataRow()

                result = dtable.Select("TransNo = " + CStr(CurrentPage) + _
                                "and RecordNo= " & ListView1.DeletedTransactions.Item(i).Tag)

                If result.Length = 0 Then
                    MessageBox.Show("Data error. Please restart the application.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Environment.Exit(0)
                End If

                '*** Set Flag
                ValueChangedFlag = True

                '*** Audit
                Dim aRow As DataRow = AuditTrailTable.NewRow
                aRow("Account") = result(0)("Account")
                aRow("TDate") = result(0)("TDate").ToShortDateString
                aRow("TransNo") = transNo
                aRow("TMemo") = result(0)("TMemo")
                aRow("Deleted") = "No"
                aRow("Debit") = result(0)("Debit")
                aRow("Credit") = result(0)("Credit")
                aRow("EntryWindow") = "G"
                tempDeletedTrans.Add(aRow)
                result(0).Delete()
            End If

        Next

        ' Every audit row from one save shares one AuditTrailNo: the last loaded row's number plus
        ' 1, or 1 when the table is empty. Before-images get "O" and current lines get "C".
        If ValueChangedFlag Then
            Dim deletedStatus As String

            ' "Deleted" becomes "Yes" only when no current lines remain, which is what Go To looks
            ' for when it refuses to reopen a number. Otherwise a line deleted on its own keeps its
            ' "No".
            If AuditInsertTrans.Count = 0 Then
                deletedStatus = "Yes"
            End If
            Dim auditTrailNo As Integer
            If AuditTrailTable.Rows.Count > 0 Then
                auditTrailNo = AuditTrailTable.Rows(AuditTrailTable.Rows.Count - 1).Item("AuditTrailNo") + 1
            Else
                auditTrailNo = 1
            End If

            For i = 0 To tempDeletedTrans.Count - 1
                tempDeletedTrans.Item(i)("OriginalFlag") = "O"
                tempDeletedTrans.Item(i)("AuditTrailNo") = auditTrailNo
                If deletedStatus <> "" Then tempDeletedTrans.Item(i)("Deleted") = deletedStatus
                AuditTrailTable.Rows.Add(CType(tempDeletedTrans.Item(i), DataRow))
            Next
            For i = 0 To AuditInsertTrans.Count - 1
                AuditInsertTrans.Item(i)("OriginalFlag") = "C"
                AuditInsertTrans.Item(i)("AuditTrailNo") = auditTrailNo
                AuditTrailTable.Rows.Add(CType(AuditInsertTrans.Item(i), DataRow))
            Next

        End If
        ValueChangedFlag = False

        ' Both tables are written on every successful save, including one with no changes.
        transDB.UpdateTransactionDB()
        transDB.UpdateAuditTrailDB()

        ' SharedFunctions is told that a refresh is needed only when the user actually edited the
        ' page.
        If ModifiedFlag Then
            SharedFunctions.SetNeedReresh(True)
        End If

        ModifiedFlag = False
        ' Cleared so the same deletions are not audited and deleted again on the next save.
        ListView1.DeletedTransactions.Clear()

        Me.Cursor = Cursors.Default
        Return DialogResult.OK

    End Function


    ''' <summary>
    ''' Sends an F1 keystroke, so help opens through whatever handles F1.
    ''' </summary>
    Public Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        SendKeys.Send("{F1}")
    End Sub

    ''' <summary>
    ''' Returns 1 for a nonzero balance, which is checked first and stops all other checks. It
    ''' returns 2 when any line has amounts but no account, 3 when any line has an account but
    ''' neither amount, and 0 otherwise. It also deletes fully blank lines as a side effect.
    ''' </summary>
    Private Function DataCheck() As Integer

        Dim missingAccount As Boolean
        Dim missingAmount As Boolean
        UpdateBalance()
        ' Convert.ToDecimal parses Label7's formatted text, group separators included, using the
        ' current culture.
        If Convert.ToDecimal(Label7.Text) <> 0 Then
            Return 1
        End If

        Dim i As Integer = 0
        While i <= ListView1.Items.Count - 1
            Dim NotSaved As Boolean = IsNothing(ListView1.Items(i).Tag)
            Dim Saved As Integer

            ' Untagged lines and lines whose tag does not start with "H", "C" or "N" are checked;
            ' the gray "N" row and the other tagged rows are skipped.
            If IsNothing(ListView1.Items(i).Tag) OrElse _
            (ListView1.Items(i).Tag.ToString.StartsWith("H") Or ListView1.Items(i).Tag.ToString.StartsWith("C") Or ListView1.Items(i).Tag.ToString.StartsWith("N")) Then
                Saved = 0
            Else
                Saved = 1
            End If


            If NotSaved Or Saved Then
                If Trim(ListView1.Items(i).Text) = "" Then
                    ' A line with no account and no other content is removed from the header and
                    ' the list. i is then stepped back so the row that moved into this slot is
                    ' checked next.
                    If Val(ListView1.GetCell(i, 1)) = 0 And Val(ListView1.GetCell(i, 2)) = 0 _
                    And ListView1.GetCell(i, 3) = "" And Val(ListView1.GetCell(i, 4)) = 0 _
                    And ListView1.GetCell(i, 5) = "" Then
                        ListView1.Focus()
                        ListView1.DelHeaderTransaction(ListView1.GetActiveHeaderIndex(i), ListView1.Items(i))
                        ListView1.DelRow(i)
                        i -= 1
                    Else
                        SharedFunctions.HighLightLine(ListView1, i)
                        missingAccount = True
                    End If

                ElseIf (ListView1.GetCell(i, 1) = "") And (ListView1.GetCell(i, 2) = "") Then
                    SharedFunctions.HighLightLine(ListView1, i)
                    missingAmount = True
                End If
            End If
            i += 1
        End While

        If missingAccount Then
            Return 2
        ElseIf missingAmount Then
            Return 3
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Only the debit and credit columns (1 and 2) change the balance, so only they trigger a
    ''' recount.
    ''' </summary>
    Private Sub ListView_TransactionModified(ByRef sender As Object, ByVal row As Integer, ByVal col As Integer, ByVal name As String) Handles ListView1.TransactionModified
        ModifiedFlag = True
        If col = 1 Or col = 2 Then
            UpdateBalance()
        End If

    End Sub
    Private Sub ListView_TransactionDeleted() Handles ListView1.TransactionDeleted
        ModifiedFlag = True
        UpdateBalance()
    End Sub
    ''' <summary>
    ''' Saves and moves to a fresh entry; a failed save keeps the current page open.
    ''' </summary>
    Public Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        ListView1.Focus()
        If Me.Save() = DialogResult.OK Then
            NewPage()
        End If
    End Sub

    ''' <summary>
    ''' Returns None, the value that keeps the form open, on Cancel or a failed save, and OK
    ''' otherwise; the form's DialogResult is set to match. It restores a minimized main window so
    ''' the prompt can be seen. On a discard or when nothing changed, it clears every header's
    ''' transactions and resets the list.
    ''' </summary>
    Private Function GeneralJournalLeaveConfirm() As DialogResult
        Dim i As Integer
        ListView1.Focus()
        Me.BringToFront()
        If ModifiedFlag = True Then
            If MainFrm.getSingletonObject.WindowState = FormWindowState.Minimized Then MainFrm.getSingletonObject.WindowState = FormWindowState.Normal

            Dim returnValue As DialogResult
            returnValue = MessageBox.Show("Do you want to save your changes?", Me.Text, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            If returnValue = DialogResult.Cancel Then
                DialogResult = DialogResult.None
                Return DialogResult.None
            End If
            If returnValue = DialogResult.Yes Then
                ListView1.Focus()
                If Save() = DialogResult.OK Then

                    DialogResult = DialogResult.OK
                    Return DialogResult.OK
                Else

                    DialogResult = DialogResult.None
                    Return DialogResult.None
                End If
            Else
                '*** Clear out transaction data from the account header data structure
                For i = 0 To AccountList.Headers.Count - 1
                    AccountList.Headers(i).ClearTransaction()
                Next

                AccountList.GeneralJournalHeader.ClearTransaction()

                ListView1.ResetListView()
                ModifiedFlag = False

                ListView1.DeletedTransactions.Clear()
                DialogResult = DialogResult.OK
                AccountList.UpdateHeaders()
                Return DialogResult.OK
            End If
        Else
            For i = 0 To AccountList.Headers.Count - 1
                AccountList.Headers(i).ClearTransaction()
            Next


            AccountList.GeneralJournalHeader.ClearTransaction()

            '*** Reset mode of deleted transactions.
            ListView1.ResetListView()
            ModifiedFlag = False

            DialogResult = DialogResult.OK
            AccountList.UpdateHeaders()
            Return DialogResult.OK
        End If

    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Closing is intercepted by the Closing handlers below, which hide the form instead of
        ' letting it close.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Geometry is saved only in Normal state, so minimized or maximized bounds are never stored.
    ''' The main form's close flag is read before the prompt and written back after it. A confirmed
    ''' close hides the form and cancels the close, and the main form is closed as well when it
    ''' started the close.
    ''' </summary>
    Private Sub GeneralJournalFrm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        'Save the last location and size of the form
        If WindowState = FormWindowState.Normal Then
            LastLocation = Me.Location
            LastSize = Me.Size
        End If

        Dim mainFrmClosing As Boolean = MainFrm.getSingletonObject.MainFrmCloseEvent
        Dim returnValue As DialogResult

        returnValue = GeneralJournalLeaveConfirm()

        MainFrm.getSingletonObject.MainFrmCloseEvent = mainFrmClosing
        If returnValue = DialogResult.None Then
            e.Cancel = True
        ElseIf returnValue = DialogResult.OK Then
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
    ''' Tab and back-tab out of the list go to the save button and the date picker.
    ''' </summary>
    Private Sub ListView1_JumpToNextControl() Handles ListView1.JumpToNextControl
        Button7.Focus()
    End Sub

    Private Sub ListView1_JumpToPreviousControl() Handles ListView1.JumpToPreviousControl
        IncomingDateTimePicker.Focus()
    End Sub

    ''' <summary>
    ''' Reloads the current entry from the database, which drops any unsaved list edits.
    ''' </summary>
    Public Sub Reopen()
        OpenPage(CurrentPage)
    End Sub

    ''' <summary>
    ''' Marks every line deleted and then saves. With no lines left, the balance is zero and no
    ''' after-images are queued, so the audit rows get "Deleted" = "Yes", which Go To later reports.
    ''' A new page then opens.
    ''' </summary>
    Public Sub DeleteTransaction()
        If MessageBox.Show("Are you sure you want to delete this transaction?", _
                            "Delete Transaction", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
            Return
        End If

        ListView1.BeginUpdate()
        ListView1.DeleteAllTransactions()
        ListView1.EndUpdate()


        If Me.Save() = DialogResult.OK Then
            NewPage()
        End If

    End Sub

    ''' <summary>
    ''' A form hidden while minimized is returned to Normal at its last saved location, so it shows
    ''' there next time. Each showing rebuilds the bold header font.
    ''' </summary>
    Private Sub GeneralJournalFrm_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        If Not Visible Then
            If WindowState = FormWindowState.Minimized Then
                WindowState = FormWindowState.Normal
                Location = LastLocation
            End If
        End If
        If Visible = True Then
            SetHeaderFontStyle()
        End If
    End Sub
End Class
