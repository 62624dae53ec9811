' A ListView that edits one cell at a time by laying a hidden editor over the active cell: a combo
' box, text box, button or check box, chosen for each column from the ColType list. ActivateCell
' shows and places the editor. Keys, Tab, a combo pick or focusing the list set JumpFlag and end
' the edit, and the editor's Leave handler then raises ComboItemSelected, NewComboItemRequested or
' TextboxItemEntered with the row, the column and JumpFlag, so the owning form can store the value
' and open the next cell. Account header rows are tagged H plus an index into Headers, and in
' header combo columns the header above the row becomes the combo. ParentWindowType, a short code
' set by the owning form, selects the layout, indentation, context menu items and how deletes are
' done.
Imports BelnoNor.CustomGridView
Imports BelnoNor.BAL

Namespace CustomGridView
Public Class ComboboxListView

    'We should have 
    '1. headers combo (in the setup form)
    '2. combo.   (for the GJ form)
    Private tHeaders As New ArrayList
    ''' <summary>
    ''' Values kept in ColType, one per column. ActivateCell picks the editor from them, and each
    ''' editor's Leave handler acts only when the active column has a type that editor owns.
    ''' </summary>
    Public Enum ColumnType
        HeaderCombobox = 1
        Combobox = 2
        Textbox = 3
        NumTextbox = 4
        Button = 5
        CheckBox = 6
        GeneralJournalCombobox = 7
    End Enum
    ''' <summary>
    ''' The cell being edited. Every editor handler reads these, and the events report ActiveRow and
    ''' ActiveColumn.
    ''' </summary>
    Dim ActiveItem As ListViewItem
    Dim ActiveRow As Integer
    Dim ActiveColumn As Integer
    ''' <summary>
    ''' Index into Headers of the combo now in use, sent as comboIndex with the combo events; only
    ''' SetcbCombobox sets it.
    ''' </summary>
    Protected ActiveHeaderIndex As Integer
    ''' <summary>
    ''' Set just before an editor is hidden or the list is focused, read by the Leave handler that
    ''' follows, then reset to 0. Escape and other exits that leave it at 0 report no move.
    ''' </summary>
    Private JumpFlag As Integer = 0  '1 forward; 2 backwards; 3 up; 4 down
    ''' <summary>
    ''' Column types by column index, supplied by SetColumType. It needs an entry for every column
    ''' that can be activated, because ActivateCell and the Leave handlers index it with
    ''' ActiveColumn.
    ''' </summary>
    Protected ColType As ArrayList
    ''' <summary>
    ''' Raised from the combo Leave when the trimmed text exactly matches an item past index 0.
    ''' </summary>
    Event ComboItemSelected(ByVal name As String, ByVal comboIndex As Integer, ByVal row As Integer, ByVal col As Integer, ByVal jump As Integer)
    ''' <summary>
    ''' Raised by the delete menu for window types other than I, O, A, G, S, T and T1, after the row
    ''' and its tax rows are removed.
    ''' </summary>
    Event InvoiceItemDeleted()
    ''' <summary>
    ''' Raised instead when the text has no exact match or matches item 0, so the form can create
    ''' the entry.
    ''' </summary>
    Event NewComboItemRequested(ByVal name As String, ByVal comboIndex As Integer, ByVal row As Integer, ByVal col As Integer, ByVal jump As Integer)
    ''' <summary>
    ''' Raised by the Leave handlers of the text box, button and check box. The button sends an
    ''' empty name, and the check box sends Yes or an empty string.
    ''' </summary>
    Event TextboxItemEntered(ByVal name As String, ByVal row As Integer, ByVal col As Integer, ByVal jump As Integer)
    ''' <summary>
    ''' Raised once for each row removed through DelHeaderTransaction and DelRow.
    ''' </summary>
    Event TransactionDeleted()
    Private tParentWindowType As String
    Private tEnabledFlag As Boolean
    Private tDeletedTransactions As New ArrayList

    Private taList As TAccountList
    Private tHeaderFlag As Boolean

    Public Property HeaderFlag() As Boolean
        Get
            Return tHeaderFlag
        End Get
        Set(ByVal Value As Boolean)
            tHeaderFlag = Value
        End Set
    End Property

    Public Property ParentWindowType() As String
        Get
            Return tParentWindowType
        End Get
        Set(ByVal Value As String)
            tParentWindowType = Value
        End Set
    End Property

    Public Property EnabledFlag() As Boolean
        Get
            Return tEnabledFlag
        End Get
        Set(ByVal Value As Boolean)
            tEnabledFlag = Value
        End Set
    End Property

    ''' <summary>
    ''' DelHeaderTransaction appends both the deleted row and each child tax row removed with it.
    ''' </summary>
    Public Property DeletedTransactions() As ArrayList
        'These are the transactions that should be removed from database but not yet (won't happen until 'save')
        Get
            Return tDeletedTransactions
        End Get
        Set(ByVal Value As ArrayList)
            tDeletedTransactions = Value
        End Set
    End Property

    ''' <summary>
    ''' Header combo controls. A control's position in this list is the number written after H in
    ''' its header row's Tag.
    ''' </summary>
    Public Property Headers() As ArrayList
        Get
            Return tHeaders
        End Get
        Set(ByVal Value As ArrayList)
            tHeaders = Value
        End Set
    End Property

    Public Property AccountList() As TAccountList
        Get
            Return taList
        End Get
        Set(ByVal Value As TAccountList)
            taList = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Keeps a reference to the caller's list, so later changes the caller makes to it are seen
    ''' here.
    ''' </summary>
    Public Sub SetColumType(ByRef colTp As ArrayList)
        ColType = colTp
    End Sub

    ''' <summary>
    ''' Editors are hidden first so none is left over a row that is about to go. Headers is cleared
    ''' too, so header indices start again at 0 for the next AddHeader calls.
    ''' </summary>
    Public Sub ResetListView()
        'The ini only case the accounts need reset
        'For a same listview there is not change of number of columns
        HideInputBoxes()
        Items.Clear()
        Headers.Clear()

    End Sub

    ''' <summary>
    ''' Appends the header to Headers and to Controls, hidden until ActivateCell shows it as the
    ''' combo. With a RowIndex of 0 or more the row is styled as a header and tagged H plus the new
    ''' index; for example, the third header added gets Tag H2, which GetActiveHeaderIndex later
    ''' turns back into 2.
    ''' </summary>
    Public Sub AddHeader(ByRef header As TAccountHeader, Optional ByVal RowIndex As Integer = -1)
        Dim NewIndex As Integer
        Dim margin As Integer

        Headers.Add(header)
        NewIndex = Headers.Count - 1
        'The new one was visible when added
        Headers.Item(NewIndex).Visible = False
        Controls.Add(Headers.Item(NewIndex))
        If RowIndex > -1 Then '>-1, which is happening during setup at the time of creating a accoount. -1 happens when user created header when creating transactions.
            'setup form we have to display the headers
            If ParentWindowType = "S" Then
                ' margin stays 0 for other window types, so only the setup form gets four leading
                ' spaces before the number.
                margin = 1
            End If
            Items.Item(RowIndex).Text = Space(4 * margin) + header.HeaderNumber + " " + header.HeaderName
            Items.Item(RowIndex).BackColor = Color.Bisque
            Items.Item(RowIndex).Font = SharedFunctions.BoldFont
            Items.Item(RowIndex).ForeColor = SharedFunctions.HeaderForeColor
            'add the header index in the tag field
            Items.Item(RowIndex).Tag = "H" & NewIndex
        End If

    End Sub
    ''' <summary>
    ''' Forwards the row to the header at this index in Headers.
    ''' </summary>
    Public Sub AddHeaderTransaction(ByVal index As Integer, ByVal item As ListViewItem)
        '20/09
        Headers(index).AddTransaction(item)
    End Sub
    ''' <summary>
    ''' Records the row, and any tax rows below it, in DeletedTransactions and removes them from the
    ''' header. The row itself stays in Items; callers remove it with DelRow after this call.
    ''' </summary>
    Public Sub DelHeaderTransaction(ByVal index As Integer, ByVal item As ListViewItem)
        Dim row As Integer
        'Putting the deleted transaction in deletetransaction list
        row = item.Index + 1
        DeletedTransactions.Add(item)

        Headers(index).DelTransaction(item)

        'Delete child taxes if any
        'They are invoice form style don't check parent forms.

        If item.ForeColor.ToString = System.Drawing.SystemColors.WindowText.ToString Then
            While row <= Items.Count - 1
                If Items.Item(row).ForeColor.ToString = SharedFunctions.TaxForeColor.ToString Then
                    DeletedTransactions.Add(Items.Item(row))
                    Headers(index).DelTransaction(Items.Item(row))
                    ' RemoveAt shifts the next row into the same index, so row is not advanced.
                    Items.RemoveAt(row)
                Else
                    Exit While
                End If
            End While
        End If
    End Sub

    ''' <summary>
    ''' cbCombobox is wired by Handles clauses, so assigning the header here moves all the combo
    ''' handlers onto that header control.
    ''' </summary>
    Public Sub SetcbCombobox(ByVal index As Integer)
        ActiveHeaderIndex = index
        Me.cbCombobox = Headers.Item(ActiveHeaderIndex)
    End Sub

    ''' <summary>
    ''' Walks upward from row to the nearest row whose Tag starts with H and returns the number
    ''' after the H; for example, Tag H3 gives 3. Such a row has to exist at or above row. The G
    ''' window has no headers and always uses index 0.
    ''' </summary>
    Public Function GetActiveHeaderIndex(ByVal row As Integer) As Integer
        'No header for GJ
        If ParentWindowType = "G" Then
            Return 0
        End If
        While IsNothing(Items.Item(row).Tag) OrElse Not Items.Item(row).Tag.ToString.StartsWith("H")
            row = row - 1
        End While
        'Return the index of the tHeader in the tHeaders array

        Return Items.Item(row).Tag.substring(1)

    End Function

    ''' <summary>
    ''' Makes the cell at row, col active and shows the editor its column type calls for over that
    ''' cell. A -1 in either index means no cell, and nothing happens.
    ''' </summary>
    Protected Sub ActivateCell(ByVal row As Integer, ByVal col As Integer)
        Dim tempIndex As Integer

        If row = -1 Or col = -1 Then
            Exit Sub
        End If
        ActiveColumn = col
        ActiveRow = row
        ActiveItem = Items.Item(ActiveRow)
        ActiveItem.Selected = True
        ActiveItem.EnsureVisible()
        ' A highlighted row loses its highlight once one of its cells is edited.
        If ActiveItem.BackColor.ToString = SharedFunctions.HighLightBackColor.ToString Then
            ActiveItem.BackColor = SystemColors.Window
        End If

        ' On tax lines the sub items keep their own styles instead of taking the row's style.
        If ActiveItem.ForeColor.ToString = SharedFunctions.TaxForeColor.ToString Then
            ActiveItem.UseItemStyleForSubItems = False

        End If


        ' Button cells: the button is sized to the column and reaches one pixel past the row
        ' bounds above and below.
        If ColType(ActiveColumn) = ColumnType.Button Then
            cbTextbox.Visible = False
            cbButton.Left = _FindX(ActiveColumn, Me.Columns)
            cbButton.Top = ActiveItem.Bounds.Y - 1
            cbButton.Width = Me.Columns.Item(ActiveColumn).Width
            cbButton.Height = ActiveItem.Bounds.Height + 2
            cbCombobox.Visible = False
            cbButton.Visible = True
            cbButton.Focus()
        ElseIf ColType(ActiveColumn) = ColumnType.CheckBox Then
            cbTextbox.Visible = False
            cbButton.Visible = False
            cbCombobox.Visible = False
            cbCheckBox.Left = _FindX(ActiveColumn, Me.Columns)
            cbCheckBox.Top = ActiveItem.Bounds.Y - 1
            cbCheckBox.Width = Me.Columns.Item(ActiveColumn).Width
            cbCheckBox.Height = ActiveItem.Bounds.Height
            ' The check box mirrors the cell text. Exactly Yes after trimming means checked;
            ' anything else means unchecked.
            If Trim(GetCell(ActiveRow, ActiveColumn)) = "Yes" Then
                cbCheckBox.Checked = True
            Else
                cbCheckBox.Checked = False
            End If
            cbCheckBox.Visible = True
            cbCheckBox.Focus()

        ElseIf ColType(ActiveColumn) = ColumnType.HeaderCombobox Or ColType(ActiveColumn) = ColumnType.GeneralJournalCombobox Then


            ' Header combo columns use the header above the row, while GJ combo columns always use
            ' Headers(0).
            If ColType(ActiveColumn) = ColumnType.HeaderCombobox Then
                SetcbCombobox(GetActiveHeaderIndex(ActiveRow))
            Else
                SetcbCombobox(0)
            End If
            cbCombobox.ContextMenu = Me.cbBoxContextMenu
            cbTextbox.Visible = False
            cbButton.Visible = False
            ' Preselects the item that exactly matches the cell; with no match (-1) the combo
            ' starts empty.
            tempIndex = SharedFunctions.FindStringExact(Me.cbCombobox, GetCell(ActiveRow, ActiveColumn))
            cbCombobox.SelectedIndex = tempIndex

            If tempIndex = -1 Then
                cbCombobox.Text = ""
            ElseIf tempIndex > -1 Then
                cbCombobox.Text = cbCombobox.SelectedItem
            End If
            cbCombobox.Width = Columns.Item(ActiveColumn).Width
            cbCombobox.Left = _FindX(ActiveColumn, Columns)
            'compensate the offset
            cbCombobox.Top = ActiveItem.Bounds.Y - 3
            cbCombobox.Visible = True
            ' The list drops down as soon as the cell opens, and its text is selected so typing
            ' replaces it.
            cbCombobox.DroppedDown = True
            cbCombobox.Focus()
            cbCombobox.BringToFront()
            cbCombobox.SelectAll()

        Else
            ' Numeric cells are right-aligned and limited to 16 characters, other text to 80. The
            ' KeyPress handlers check MaxLength to reject keys that would go past it.
            If ColType(ActiveColumn) = ColumnType.NumTextbox Then
                cbTextbox.TextAlign = HorizontalAlignment.Right
                cbTextbox.MaxLength = 16

            Else
                cbTextbox.TextAlign = HorizontalAlignment.Left
                cbTextbox.MaxLength = 80
            End If
            cbTextbox.Text = Trim(GetCell(ActiveRow, ActiveColumn))
            cbCombobox.Visible = False
            cbButton.Visible = False

            cbTextbox.Visible = True
            cbTextbox.BringToFront() '  not sure which on top 

            cbTextbox.SelectAll()

            cbTextbox.Focus()


        End If
        ' Mono keeps a list's own rows above the controls added to it, BringToFront included, so
        ' the editor would stay beneath them; adding a control again restacks them all, the editor
        ' shown first. No grid uses the check box editor.
        Controls.Remove(cbCheckBox)
        Controls.Add(cbCheckBox)

    End Sub

    ''' <summary>
    ''' Keeps the column widths, and any open editor, in line with the new size.
    ''' </summary>
    Private Sub ComboboxListView_Resize(ByVal sender As Object, ByVal e As EventArgs) _
    Handles Me.Resize
        AdjustColumns()
    End Sub

    ''' <summary>
    ''' Sets column widths for the known column counts through ArrangeColumns; each set of numbers
    ''' adds up to 97. Other counts keep their widths, but the editor is still repositioned.
    ''' </summary>
    Public Sub AdjustColumns()

        If Me.Columns.Count = 2 Then
            ArrangeColumns(40, 57)
        ElseIf Me.Columns.Count = 3 Then
            ArrangeColumns(40, 15, 42)
        ElseIf Me.Columns.Count = 4 Then
            If ParentWindowType = "S" Then
                'setup form
                ArrangeColumns(25, 25, 25, 22)
            Else
                ArrangeColumns(40, 15, 15, 27)
            End If
        ElseIf Me.Columns.Count = 5 Then
            ArrangeColumns(30, 15, 15, 15, 22)
        ElseIf Me.Columns.Count = 9 Then
            'GJ and invoice form
            ArrangeColumns(10, 10, 10, 10, 10, 10, 10, 10, 17)
        End If
        AdjustLocation()

    End Sub

    ''' <summary>
    ''' Moves the visible editor to the active cell after column widths change. Only the first
    ''' visible one of combo, text box or check box is handled, and nothing happens before a cell
    ''' has been activated.
    ''' </summary>
    Protected Sub AdjustLocation()
        If (Not IsNothing(Me.Columns) And Me.Columns.Count > 0 And Not IsNothing(ActiveItem)) Then
            If cbCombobox.Visible = True Then
                cbCombobox.Width = Me.Columns.Item(ActiveColumn).Width
                cbCombobox.Left = _FindX(ActiveColumn, Columns)
                'compensate the offset, another 2, I don't like this 
                cbCombobox.Top = ActiveItem.Bounds.Y - 3
            ElseIf cbTextbox.Visible = True Then
                cbTextbox.Width = Me.Columns.Item(ActiveColumn).Width
                cbTextbox.Left = _FindX(ActiveColumn, Columns)
                cbTextbox.Top = ActiveItem.Bounds.Y
                cbTextbox.Height = ActiveItem.Bounds.Height - 6
            ElseIf cbCheckBox.Visible = True Then
                cbCheckBox.Width = Me.Columns.Item(ActiveColumn).Width
                cbCheckBox.Left = _FindX(ActiveColumn, Columns)
                cbCheckBox.Top = ActiveItem.Bounds.Y
                cbCheckBox.Height = ActiveItem.Bounds.Height
            End If
        End If
    End Sub

    ''' <summary>
    ''' Arrow keys leave the combo only at the edges of its text. Right with the caret at the end
    ''' and no selection moves forward; Left at position 0 moves back. Hiding moves the focus off
    ''' the combo, whose Leave then reports JumpFlag; after that the text is cleared and JumpFlag
    ''' reset.
    ''' </summary>
    Private Sub cbCombobox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbCombobox.KeyDown
        If e.KeyValue = Keys.Right Then
            If cbCombobox.SelectionLength = 0 And cbCombobox.SelectionStart = cbCombobox.Text.Length Then
                JumpFlag = 1
                cbCombobox.Visible = False
                e.Handled = True
                cbCombobox.Text = ""
                JumpFlag = 0
            End If
        ElseIf e.KeyValue = Keys.Left Then
            If cbCombobox.SelectionLength = 0 And cbCombobox.SelectionStart = 0 Then
                JumpFlag = 2
                cbCombobox.Visible = False
                e.Handled = True
                cbCombobox.Text = ""
                JumpFlag = 0
            End If
        End If

    End Sub
    '*****************************************
    '  Handle tab key in cbCombobox
    Private Sub cbCombobox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbCombobox.KeyPress
        Dim tempStr As String
        Dim tempNum As Integer
        Dim tempselectionstart As Integer
        Dim tempIndex As Integer
        Dim Jumpkey As String

        ' Enter commits the value and moves forward through the same hide-then-Leave path.
        If e.KeyChar = Chr(Keys.Enter) Then
            JumpFlag = 1

            cbCombobox.Visible = False
            e.Handled = True
            JumpFlag = 0
            Exit Sub
        End If
        ' Escape restores the cell's text before hiding, so Leave reports the old value with
        ' JumpFlag 0.
        If e.KeyChar = Chr(Keys.Escape) Then
            cbCombobox.Text = Trim(GetCell(ActiveRow, ActiveColumn))
            cbCombobox.Visible = False
            e.Handled = True
            Exit Sub
        End If


        ' These keys keep their default handling and skip the completion below.
        If e.KeyChar = "("c Or e.KeyChar = "&"c Or e.KeyChar = "'"c Or e.KeyChar = "%"c Or e.KeyChar = "!"c Or _
           e.KeyChar = """"c Or e.KeyChar = "$"c Or e.KeyChar = "#"c Or e.KeyChar = Chr(16) Or Asc(e.KeyChar) = 24 Or _
           Asc(e.KeyChar) = 3 Or Asc(e.KeyChar) = 26 Or Asc(e.KeyChar) = 22 Or e.KeyChar = Chr(Keys.Back) Then
            'Replace the original one  
            Exit Sub
        End If

        ' From here on the key is handled by hand: the new text is the current text with the
        ' selection replaced by the key.
        e.Handled = True


        tempStr = ""
        tempselectionstart = sender.selectionstart()
        tempStr = sender.text().remove(tempselectionstart, sender.selectionlength())

        ' For example, text 41 with the caret at 2, no selection and key 0 gives 410.
        tempStr = tempStr.Insert(tempselectionstart, e.KeyChar)

        ' A key that would go past MaxLength is swallowed, and the text is left as it was.
        If tempStr.Length > (sender.MaxLength()) Then
            Exit Sub
        End If
        sender.text() = tempStr

        ' Blank text only moves the caret on; no lookup is made.
        If tempStr.Trim() = "" Then
            sender.SelectionStart() = tempselectionstart + 1
            Exit Sub
            '  do nothing
        End If


        ' On a match the combo shows the whole item and selects the part after what was typed; for
        ' example, 410 matching the item 4100 Sales puts the caret at 3 and selects the rest.
        tempIndex = SharedFunctions.FindString(sender, tempStr)

        If tempIndex > -1 Then
            sender.SelectedIndex = tempIndex
            sender.Text() = sender.Items(tempIndex)

            tempNum = sender.Text().ToLower().IndexOf(tempStr.ToLower())
            ' When the typed text is not inside the item, the part after its first space is
            ' searched for instead. With no space the whole trimmed text is used, since IndexOf
            ' returns -1 and nothing is removed.
            If tempNum = -1 Then
                Jumpkey = Trim(tempStr).Remove(0, Trim(tempStr).IndexOf(" ") + 1)
                tempNum = sender.Text().ToLower().IndexOf(Jumpkey.ToLower())
                sender.SelectionStart() = tempNum + Jumpkey.Length
            Else
                sender.SelectionStart() = tempNum + tempStr.Length
            End If

            sender.SelectionLength() = sender.Items(tempIndex).Length
        Else
            ' With no match the typed character stays and the caret moves past it.
            sender.SelectionStart() = tempselectionstart + 1
        End If

    End Sub
    '****************************************
    '  Handle tab key in cbCombobox
    Private Sub cbCombobox_TabKeyPressed(ByVal forward As Boolean) Handles cbCombobox.TabKeyPressed
        'We have to hide the comboBox manually in case there is only one item
        If forward = True Then
            JumpFlag = 1
        Else
            JumpFlag = 2
        End If
        ' Hiding then ends the edit through Leave, as with the arrow keys.
        cbCombobox.Visible = False
    End Sub
    ''' <summary>
    ''' Windows moves the focus off an editor it hides, which raises the editor's Leave. Mono
    ''' keeps the focus on it, so the list takes the focus here and Leave is raised the same way.
    ''' </summary>
    Private Sub Editor_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbCombobox.VisibleChanged, cbTextbox.VisibleChanged, cbButton.VisibleChanged, cbCheckBox.VisibleChanged
        If Not sender.Visible AndAlso sender.Focused Then Me.Focus()
    End Sub
    '*****************************************
    '   which happens last
    Private Sub cbCombobox_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles cbCombobox.Leave

        Dim tempIndex As Integer
        Dim tempStr As String

        '20/09 GJ and Invoice form
        If ColType(ActiveColumn) = ColumnType.GeneralJournalCombobox Or ColType(ActiveColumn) = ColumnType.HeaderCombobox Then

            ' Only combo columns are handled here. An exact match at an index above 0 raises
            ' ComboItemSelected. Anything else, including an exact match on item 0 or no match,
            ' raises NewComboItemRequested. Both pass the trimmed text, the header index, the cell
            ' and JumpFlag.
            tempIndex = SharedFunctions.FindStringExact(Me.cbCombobox, cbCombobox.Text())
            If tempIndex > 0 Then
                '08/04/2005
                If cbCombobox.SelectedIndex > 0 AndAlso Trim(cbCombobox.Text).Substring(0, Trim(cbCombobox.Text).IndexOf(" ")) = "3101" Then
                    MessageBox.Show("'3101 Retained Earning (Deficit)' is only for report purposes!", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    JumpFlag = 0
                    Exit Sub
                End If
                tempStr = Trim(cbCombobox.Text)
                cbCombobox.Visible = False
                RaiseEvent ComboItemSelected(tempStr, ActiveHeaderIndex, ActiveRow, ActiveColumn, JumpFlag)
            Else
                tempStr = Trim(cbCombobox.Text)
                cbCombobox.Visible = False

                RaiseEvent NewComboItemRequested(tempStr, ActiveHeaderIndex, ActiveRow, ActiveColumn, JumpFlag)
            End If
            ' After a move the columns are laid out again, and an editor the handler may have
            ' opened is moved to its cell.
            If JumpFlag > 0 Then
                AdjustColumns()
            End If

            ' JumpFlag is reset only after the event, so its handler saw the move; the text is
            ' cleared for the next activation.
            JumpFlag = 0
            cbCombobox.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' A committed pick, by mouse or by keys, always ends the edit with a forward move.
    ''' </summary>
    Private Sub cbCombobox_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles cbCombobox.SelectionChangeCommitted
        'Always show full name
        If Not IsNothing(cbCombobox.SelectedItem) Then
            cbCombobox.Text = cbCombobox.SelectedItem
        End If
        JumpFlag = 1
        cbCombobox.Visible = False

    End Sub

    '**********************************************
    ' Need to move to the next line here.
    Private Sub cbTextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbTextbox.KeyPress
        Dim tempStr As String
        Dim memoIndex As Integer
        Dim tempselectionstart As Integer

        ' Enter is turned into Tab, so it ends the edit through the TabKeyPressed path with a
        ' forward move.
        If e.KeyChar = Chr(Keys.Enter) Then
            e.Handled = True
            SendKeys.Send("{TAB}")
            Exit Sub
        ElseIf e.KeyChar = Chr(Keys.Escape) Then
            cbTextbox.Text = Trim(GetCell(ActiveRow, ActiveColumn))
            Me.Focus()
            'this one isn't working
            e.Handled = True
            Exit Sub
        End If

        If e.KeyChar = "("c Or e.KeyChar = "&"c Or e.KeyChar = "'"c Or e.KeyChar = "%"c Or e.KeyChar = "!"c Or _
                   e.KeyChar = """"c Or e.KeyChar = "$"c Or e.KeyChar = "#"c Or Asc(e.KeyChar) = 24 Or _
           Asc(e.KeyChar) = 3 Or Asc(e.KeyChar) = 26 Or Asc(e.KeyChar) = 22 Or e.KeyChar = Chr(Keys.Back) Then
            'Replace the original one  

            Exit Sub
        End If


        ' In numeric cells, = opens the calculator instead of being typed.
        If e.KeyChar = "=" And ColType(ActiveColumn) = ColumnType.NumTextbox Then
            OpenCaculator()
            e.Handled = True
            Exit Sub
        End If

        ' Numeric cells take digits, one dot and a leading minus. Allowed keys keep their default
        ' handling and skip memo completion.
        If ColType(ActiveColumn) = ColumnType.NumTextbox Then

            If Not IsNumeric(e.KeyChar) And e.KeyChar <> "." And e.KeyChar <> "-" And e.KeyChar <> Chr(Keys.Back) Then
                Beep()

                e.Handled = True
            ElseIf e.KeyChar = "." And _
                    sender.text.indexof(".") >= 0 And sender.SelectedText.indexof(".") < 0 Then
                ' A second dot is refused unless the existing dot is inside the selection being
                ' replaced.
                Beep()
                e.Handled = True
            ElseIf e.KeyChar = "-" And _
                    (sender.text.indexof("-") = 0 And sender.SelectedText.IndexOf("-") < 0 Or _
                    sender.SelectionStart <> 0) Then
                ' In VB, And binds before Or, so minus is refused when the caret is not at
                ' position 0, or when the text already starts with a minus that the selection does
                ' not cover.
                Beep()
                e.Handled = True
            End If
            'Should be ok now.
            Exit Sub
        End If

        '09/07 Adding the memo function
        e.Handled = True


        ' Text cells get completion from MemoList the same way the combo does: build the new text,
        ' check MaxLength, then look it up.
        tempStr = ""
        tempselectionstart = sender.selectionstart()
        tempStr = sender.text.Remove(tempselectionstart, sender.selectionlength)

        tempStr = tempStr.Insert(tempselectionstart, e.KeyChar)

        If tempStr.Length > (sender.MaxLength) Then
            Exit Sub
        End If
        sender.text = tempStr
        ' devil is that when it is max length, it MoveNext
        If tempStr.Trim() = "" Then
            'if text is empty
            sender.SelectionStart = tempselectionstart + 1
            Exit Sub
            '  do nothing
        End If
        'look in the list box
        memoIndex = SharedFunctions.MemoList.FindString(tempStr)
        If memoIndex > -1 Then
            ' The typed text is kept as typed and only the rest of the memo is appended; for
            ' example, Ren against the memo Rent gives Rent with the t selected.
            sender.Text() = tempStr & SharedFunctions.MemoList.Items(memoIndex).substring(tempStr.Length)
            sender.SelectionStart = tempStr.Length
            sender.SelectionLength = SharedFunctions.MemoList.Items(memoIndex).Length
        Else
            sender.SelectionStart = tempselectionstart + 1
        End If

    End Sub
    ''' <summary>
    ''' Right at the end or Left at the start of unselected text, and Up or Down at any time, set
    ''' JumpFlag and focus the list, which ends the edit through Leave. F8 opens the calculator in
    ''' any text cell.
    ''' </summary>
    Private Sub cbTextbox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbTextbox.KeyDown

        If e.KeyValue = Keys.Right Then
            If cbTextbox.SelectionLength = 0 And cbTextbox.SelectionStart = cbTextbox.Text.Length Then
                JumpFlag = 1
                Me.Focus()
            End If

        ElseIf e.KeyValue = Keys.Left Then
            If cbTextbox.SelectionLength = 0 And cbTextbox.SelectionStart = 0 Then
                JumpFlag = 2
                Me.Focus()
            End If
        ElseIf e.KeyValue = Keys.Up Then
            JumpFlag = 3

            Me.Focus()
        ElseIf e.KeyValue = Keys.Down Then
            JumpFlag = 4

            Me.Focus()
        ElseIf e.KeyValue = Keys.F8 Then
            OpenCaculator()
        End If

    End Sub
    ''' <summary>
    ''' Starts the calculator from the current amount with commas removed; for example, 1,234.50
    ''' becomes 1234.5. The result is written back only on OK and only for numeric columns. The text
    ''' box is then shown and focused again so editing continues.
    ''' </summary>
    Private Sub OpenCaculator()
        Dim calculatorFrom As New CalculatorForm
        Dim amount As Double

        amount = Val(cbTextbox.Text.Replace(",", ""))
        calculatorFrom.TextBox1.Text = amount
        If calculatorFrom.ShowDialog = Windows.Forms.DialogResult.OK And ColType(ActiveColumn) = ColumnType.NumTextbox Then
            cbTextbox.Text = calculatorFrom.TextBox1.Text
        End If
        cbTextbox.Visible = True
        cbTextbox.Focus()
        cbTextbox.SelectAll()

    End Sub
    ''' <summary>
    ''' Numeric input that is only a dot or a minus becomes 0.00. Text that fails CheckTextboxNumber
    ''' reopens the same cell, so the focus returns and no event is raised.
    ''' </summary>
    Private Sub cbTextbox_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles cbTextbox.Leave
        If ColType(ActiveColumn) = ColumnType.NumTextbox Or ColType(ActiveColumn) = ColumnType.Textbox Then

            If ColType(ActiveColumn) = ColumnType.NumTextbox Then
                If cbTextbox.Text.Trim = "." Or cbTextbox.Text.Trim = "-" Then
                    cbTextbox.Text = "0.00"
                End If
                If Not SharedFunctions.CheckTextboxNumber(cbTextbox.Text, "D"c, "") Then
                    ActivateCell(ActiveRow, ActiveColumn)
                    Exit Sub
                End If
            End If
            cbTextbox.Visible = False
            ' The trimmed text is reported, and JumpFlag tells the handler where to move.
            RaiseEvent TextboxItemEntered(Trim(cbTextbox.Text), ActiveRow, ActiveColumn, JumpFlag)
            If JumpFlag > 0 Then
                AdjustColumns()
            End If
            JumpFlag = 0
        End If
    End Sub

    ''' <summary>
    ''' Puts four spaces before the trimmed text of a non-empty first-column cell, except in the G
    ''' window. Trimming first means repeated calls still give a single indent.
    ''' </summary>
    Public Sub AddIndent(ByVal row As Integer, ByVal col As Integer)
        If col = 0 And Not GetCell(row, col) = "" And Not ParentWindowType = "G" Then
            SetCell(row, col, Space(4) & Trim(GetCell(row, col)))
        End If

    End Sub
    Private Sub cbContextMenu_Popup(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cbContextMenu.Popup
        ' With no selection, or with a selected row tagged C, H or N, items 0 to 5 are all hidden.
        ' Otherwise visibility depends on ParentWindowType, and item 2 is renamed Delete Line for
        ' invoice style forms and Delete for the others.
        If SelectedItems.Count = 0 OrElse (Not IsNothing(SelectedItems.Item(0).Tag) AndAlso (SelectedItems.Item(0).Tag.ToString.StartsWith("C") Or SelectedItems.Item(0).Tag.ToString.StartsWith("H") Or SelectedItems.Item(0).Tag.ToString.StartsWith("N"))) Then
            Me.cbContextMenu.MenuItems.Item(0).Visible = False
            'also invoice style forms
            Me.cbContextMenu.MenuItems.Item(1).Visible = False
            Me.cbContextMenu.MenuItems.Item(2).Visible = False
            Me.cbContextMenu.MenuItems.Item(3).Visible = False
            Me.cbContextMenu.MenuItems.Item(4).Visible = False
            Me.cbContextMenu.MenuItems.Item(5).Visible = False
        ElseIf ParentWindowType = "I" Or ParentWindowType = "O" Or ParentWindowType = "A" Or ParentWindowType = "G" Or ParentWindowType = "P" Then ' invoice style forms
            'not ready for edit yet
            Me.cbContextMenu.MenuItems.Item(2).Text = "Delete Line"
            Me.cbContextMenu.MenuItems.Item(0).Visible = False
            Me.cbContextMenu.MenuItems.Item(1).Visible = False
            Me.cbContextMenu.MenuItems.Item(2).Visible = True
            Me.cbContextMenu.MenuItems.Item(3).Visible = False
            Me.cbContextMenu.MenuItems.Item(4).Visible = False
            Me.cbContextMenu.MenuItems.Item(5).Visible = False
        ElseIf ParentWindowType = "S" Then
            Me.cbContextMenu.MenuItems.Item(2).Text = "Delete"
            Me.cbContextMenu.MenuItems.Item(0).Visible = True
            Me.cbContextMenu.MenuItems.Item(1).Visible = True
            Me.cbContextMenu.MenuItems.Item(2).Visible = True
            Me.cbContextMenu.MenuItems.Item(3).Visible = True
            Me.cbContextMenu.MenuItems.Item(4).Visible = True
            Me.cbContextMenu.MenuItems.Item(5).Visible = True
        ElseIf ParentWindowType = "Search" Then
            Me.cbContextMenu.MenuItems.Item(0).Visible = False
            Me.cbContextMenu.MenuItems.Item(1).Visible = False
            Me.cbContextMenu.MenuItems.Item(2).Visible = False
            Me.cbContextMenu.MenuItems.Item(3).Visible = False
            Me.cbContextMenu.MenuItems.Item(4).Visible = False
            Me.cbContextMenu.MenuItems.Item(5).Visible = False
        Else
            'other forms - delete
            Me.cbContextMenu.MenuItems.Item(2).Text = "Delete"
            Me.cbContextMenu.MenuItems.Item(0).Visible = True
            Me.cbContextMenu.MenuItems.Item(1).Visible = True
            Me.cbContextMenu.MenuItems.Item(2).Visible = True
            Me.cbContextMenu.MenuItems.Item(3).Visible = False
            Me.cbContextMenu.MenuItems.Item(4).Visible = False
            Me.cbContextMenu.MenuItems.Item(5).Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Forwards to the owning form's double-click handler for S, T and T1; other window types do
    ''' nothing.
    ''' </summary>
    Private Sub MenuItem7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem7.Click

        If ParentWindowType = "S" Then
            'Setup form
            SetupForm.GetOpenedForm().Item(0).ListView1_DoubleClick(sender, e)
        ElseIf ParentWindowType = "T" Then
            TaskFrm.getSingletonObject.ListView1_DoubleClick(sender, e)
        ElseIf ParentWindowType = "T1" Then
            MainFrm.getSingletonObject.ListView1_DoubleClick(sender, e)
        End If
    End Sub

    Private Sub MenuItem1_MenuItem5_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles MenuItem1.Click, MenuItem5.Click
        Dim Ans As MsgBoxResult
        Dim tempTaskStr As String
        Dim i As Integer
        Dim ft As TaskSetupFrm

        ' Invoice style forms hide the editors, move the row and its tax rows into
        ' DeletedTransactions, then remove the row itself.
        If ParentWindowType = "I" Or ParentWindowType = "O" Or ParentWindowType = "A" Or ParentWindowType = "G" Then
            Me.cbCombobox.Visible = False
            cbTextbox.Visible = False
            If SelectedItems.Count > 0 Then
                DelHeaderTransaction(GetActiveHeaderIndex(SelectedItems(0).Index), Items(SelectedItems(0).Index))
                DelRow(SelectedItems(0).Index)
                RaiseEvent TransactionDeleted()
            End If
            Me.Focus()
        ElseIf ParentWindowType = "S" Then
            SetupForm.GetOpenedForm().Item(0).Button4_Click(sender, e)
        ElseIf ParentWindowType = "T" Or ParentWindowType = "T1" Then
            ' The task name is in column 1 of a two-column list and in column 2 otherwise; it is
            ' shown in the confirmation.
            If Columns.Count = 2 Then
                tempTaskStr = SelectedItems(0).SubItems(1).Text
            Else
                tempTaskStr = SelectedItems(0).SubItems(2).Text
            End If
            '09/08
            Ans = MessageBox.Show("Are you sure you want to delete task '" & tempTaskStr & "'?", "Confirmation", MessageBoxButtons.YesNo, _
                      MessageBoxIcon.Warning)
            If Ans <> MsgBoxResult.Yes Then Exit Sub
            ' The delete itself is done by a TaskSetupFrm loaded with the row's Tag.
            ft = New TaskSetupFrm()

            ft.ModifyTask(SelectedItems(0).Tag)
            ft.Button2_Click(sender, e)
        Else
            ' Other forms remove the row and the tax rows right below it directly, without
            ' recording them in DeletedTransactions.
            i = SelectedItems(0).Index
            Items.RemoveAt(i)
            While Items.Count > i
                If Items(i).ForeColor.ToString = SharedFunctions.TaxForeColor.ToString Then
                    Items.RemoveAt(i)
                Else
                    Exit While
                End If
            End While
            RaiseEvent InvoiceItemDeleted()

        End If

    End Sub

    ''' <summary>
    ''' Sends the key chord to whichever control has the focus, so the clipboard action applies to
    ''' the active editor.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        ' cut
        SendKeys.Send("^(X)")
    End Sub

    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        ' undo typing 
        SendKeys.Send("^(Z)")
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        'copy
        SendKeys.Send("^(C)")
    End Sub

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        'Paste
        SendKeys.Send("^(V)")
    End Sub

    '--Now we handle move up and down -- 04/28
    Private Sub MenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem8.Click
        ' Moves an account up past a sibling, with depth counted as leading spaces. Walking up
        ' from the row above, deeper rows are skipped, an equal depth marks the sibling to swap
        ' with through MoveAccount, and a shallower row means the parent was reached. For example,
        ' with the selected row at 8 spaces, a row at 12 is skipped and one at 8 is used. The walk
        ' ends at a row tagged H.
        Dim i As Integer
        i = SelectedIndices(0) - 1

        While Items(i).Tag.StartsWith("H") = False
            If Me.SelectedItems(0).Text.Length - Me.SelectedItems(0).Text.TrimStart().Length > Items(i).Text.Length - Items(i).Text.TrimStart().Length Then
                System.Windows.Forms.MessageBox.Show("You can only move account under the same parent account, and at the same level.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            Else
                If Me.SelectedItems(0).Text.Length - Me.SelectedItems(0).Text.TrimStart().Length = Items(i).Text.Length - Items(i).Text.TrimStart().Length Then
                    SetupForm.GetOpenedForm().Item(0).MoveAccount(Me.SelectedItems(0).Text.Trim, Items(i).Text.Trim, SelectedIndices(0), i)
                    Exit Sub
                Else
                    i = i - 1
                End If
            End If
        End While
    End Sub

    Private Sub MenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem9.Click
        ' The same walk downward, ending at the row tagged N.
        Dim i As Integer
        i = SelectedIndices(0) + 1

        While Items(i).Tag <> "N"
            If Me.SelectedItems(0).Text.Length - Me.SelectedItems(0).Text.TrimStart().Length > Items(i).Text.Length - Items(i).Text.TrimStart().Length Then
                System.Windows.Forms.MessageBox.Show("You can only move account under the same parent accouunt, and at the same level.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            Else
                If Me.SelectedItems(0).Text.Length - Me.SelectedItems(0).Text.TrimStart().Length = Items(i).Text.Length - Items(i).Text.TrimStart().Length Then
                    SetupForm.GetOpenedForm().Item(0).MoveAccount(Me.SelectedItems(0).Text.Trim, Items(i).Text.Trim, SelectedIndices(0), i)
                    Exit Sub
                Else
                    i = i + 1
                End If
            End If
        End While
    End Sub
    Public Sub DeleteAllTransactions()
        Me.Focus()
        Dim i As Integer
        ' Deletes each row whose Tag is empty or does not start with C, H or N, raising
        ' TransactionDeleted for each. i only advances past kept rows, because DelRow shifts the
        ' next row into i.
        While i <= Items.Count - 1
            If IsNothing(Items(i).Tag) OrElse Not (Items(i).Tag.ToString.StartsWith("C") Or Items(i).Tag.ToString.StartsWith("H") Or Items(i).Tag.ToString.StartsWith("N")) Then
                DelHeaderTransaction(GetActiveHeaderIndex(i), Items(i))
                DelRow(i)
                RaiseEvent TransactionDeleted()
            Else
                i = i + 1
            End If
        End While

    End Sub

    ''' <summary>
    ''' Leaving the button reports an empty value, and the owner decides what the button does.
    ''' </summary>
    Private Sub cbButton_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbButton.Leave
        If ColType(ActiveColumn) = ColumnType.Button Then
            cbButton.Visible = False

            RaiseEvent TextboxItemEntered("", ActiveRow, ActiveColumn, JumpFlag)

            JumpFlag = 0
        End If
    End Sub

    Private Sub cbCheckBox_cbTextbox_cbButton_TabKeyPressed(ByVal forward As Boolean) Handles cbTextbox.TabKeyPressed, cbButton.TabKeyPressed, cbCheckBox.TabKeyPressed
        ' For use to move the active Cell to the right or left column of the listview
        If forward = True Then
            JumpFlag = 1
        Else
            JumpFlag = 2
        End If
        ' Focusing the list moves the focus off the editor, whose Leave then reports JumpFlag.
        Me.Focus()
    End Sub

    ''' <summary>
    ''' Reports Yes when checked and an empty string otherwise, the same text ActivateCell reads
    ''' back.
    ''' </summary>
    Private Sub cbCheckBox_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles cbCheckBox.Leave

        If ColType(ActiveColumn) = ColumnType.CheckBox Then
            cbCheckBox.Visible = False

            If cbCheckBox.Checked Then
                RaiseEvent TextboxItemEntered("Yes", ActiveRow, ActiveColumn, JumpFlag)
            Else
                RaiseEvent TextboxItemEntered("", ActiveRow, ActiveColumn, JumpFlag)
            End If

            JumpFlag = 0
        End If

    End Sub

    Private Sub cbCheckBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbCheckBox.KeyPress
        ' Enter becomes Tab. Escape restores the checked state from the cell and ends the edit.
        If e.KeyChar = Chr(Keys.Enter) Then
            e.Handled = True
            SendKeys.Send("{TAB}")
            Exit Sub
        ElseIf e.KeyChar = Chr(Keys.Escape) Then
            cbCheckBox.Checked = (Trim(GetCell(ActiveRow, ActiveColumn)) = "Yes")
            Me.Focus()
            'this one isn't working
            e.Handled = True
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Focusing the grid is how editing ends. Every editor is hidden, and each hidden editor raises
    ''' its Leave. Mono raises GotFocus even after an editor's Leave handler has opened the next
    ''' cell; that editor is visible again and gets the focus back.
    ''' </summary>
    Private Sub ComboboxListView_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Me.GotFocus
        For Each editor As Control In New Control() {cbCombobox, cbTextbox, cbButton, cbCheckBox}
            If editor.Visible Then
                editor.Focus()
                Exit Sub
            End If
        Next
        HideInputBoxes()


    End Sub

    ''' <summary>
    ''' Scrolling would leave an editor over the wrong row, so the edit ends.
    ''' </summary>
    Private Sub ComboboxListView_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        'tested
        HideInputBoxes()
        Me.Focus()
    End Sub

    ''' <summary>
    ''' Hiding an editor that has the focus moves the focus to the list through
    ''' Editor_VisibleChanged, which raises that editor's Leave.
    ''' </summary>
    Private Sub HideInputBoxes()
        Me.cbTextbox.Visible = False
        Me.cbCombobox.DroppedDown = False
        Me.cbCombobox.Visible = False
        Me.cbButton.Visible = False
        Me.cbCheckBox.Visible = False
    End Sub

    ''' <summary>
    ''' Mono raises LostFocus after Leave, whose handler may have opened the next cell in the same
    ''' box, so the box is hidden only if it still lacks the focus once the focus has settled.
    ''' </summary>
    Private Sub cbTextbox_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles cbTextbox.LostFocus
        BeginInvoke(New MethodInvoker(AddressOf HideUnfocusedTextbox))
    End Sub

    ''' <summary>
    ''' Runs from the message queue, so a box that was reopened meanwhile has the focus and stays
    ''' visible.
    ''' </summary>
    Private Sub HideUnfocusedTextbox()
        If Not cbTextbox.Focused Then Me.cbTextbox.Visible = False
    End Sub
End Class
End Namespace
