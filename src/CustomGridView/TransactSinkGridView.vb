Imports System.ComponentModel
Imports System.Xml
Imports System.Drawing
Imports System.Windows.forms
Imports System.Drawing.Printing


Namespace CustomGridView
Public Class TransactSinkGridView
    Inherits ComboboxListView

    Public Event TransactionModified(ByRef sender As Object, ByVal row As Integer, ByVal col As Integer, ByVal name As String)
    ' JumpToPreviousControl and JumpToNextControl are raised by the JumpToNextCell method only,
    ' they are used to jump to another control when the required condition is satisfied
    Public Event JumpToPreviousControl()
    Public Event JumpToNextControl()

    Public Sub New()
        MyBase.New()
        InitializeComponent()

    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()

    End Sub

    ''' <summary>
    ''' This must be called before editing. "G" selects the general journal layout with debit and
    ''' credit in columns 1 and 2.
    ''' </summary>
    Sub SetAccountlist(ByRef acclist As TAccountList, ByVal parentWindow As String)
        AccountList = acclist
        ParentWindowType = parentWindow
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim lvi As Object = _FindItem(e.Y, Me.Items), curRow As Integer, col As Integer, frmJournalEntry As JournalEntryFrm

        col = _FindColumn(e.X, Me.Columns)

        ' Ignore right clicks
        If e.Button <> MouseButtons.Right Then
            ' Check if user clicks on non-list spaces
            If IsNothing(lvi) Then Exit Sub

            ' Check if the user clicks on non-existing cell
            If col >= Me.Columns.Count Then Exit Sub

            ' Header ("H") and "C" rows cannot be edited.
            If Not IsNothing(lvi.tag) AndAlso (lvi.tag.ToString.StartsWith("H") Or lvi.tag.ToString.StartsWith("C")) Then
                Exit Sub
            ElseIf lvi.ForeColor.ToString = SharedFunctions.TaxForeColor.ToString And col = 0 Then
                Exit Sub
            End If

            If Me.EnabledFlag = False Then
                MessageBox.Show("This Entry has been deleted! Please enter another number.", "Journal Entry", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' if we click and edit the cell before, we just re-click and should not delete it
            If cbCombobox.Visible = True Then Exit Sub

            curRow = _FindRow(e.Y, Me.Items)
            If Items(curRow).Tag = "N" Then
                ' insert a new row when clicking below the last used line
                InsertRow(curRow, False)
                AddHeaderTransaction(GetActiveHeaderIndex(curRow), Items(curRow))
                ' Update the Balance field
                If ParentWindowType = "G" Then
                    ' A positive balance goes into column 2. A negative balance goes into column 1
                    ' as its absolute value, so "-150.00" fills column 1 with 150.00.
                    Dim bal As Decimal = CDec(GeneralJournalFrm.getSingletonObject.Label7.Text)
                    If bal > 0 Then
                        Items(curRow).SubItems(2).Text = FormatNumberString(GeneralJournalFrm.getSingletonObject.Label7.Text)
                        GeneralJournalFrm.getSingletonObject.UpdateBalance()
                    ElseIf bal < 0 Then
                        Items(curRow).SubItems(1).Text = FormatNumberString(-CDbl(GeneralJournalFrm.getSingletonObject.Label7.Text))
                        GeneralJournalFrm.getSingletonObject.UpdateBalance()
                    End If
                Else
                    ' Outside the "G" window the parent must be a JournalEntryFrm, or this cast
                    ' throws.
                    frmJournalEntry = CType(Me.Parent, JournalEntryFrm)
                    Dim bal As Decimal = CDec(frmJournalEntry.Label7.Text)
                    If bal > 0 Then
                        ' ListView1 only takes a positive balance and ListView2 only takes a
                        ' negative one, entered as its absolute value.
                        If Me.Name = "ListView1" Then Items(curRow).SubItems(1).Text = FormatNumberString(frmJournalEntry.Label7.Text)
                    ElseIf bal < 0 Then
                        If Me.Name = "ListView2" Then Items(curRow).SubItems(1).Text = FormatNumberString(-CDbl(frmJournalEntry.Label7.Text))
                    End If

                    frmJournalEntry.UpdateBalance()
                End If
                ' Continue processing the current event
                Me.OnMouseUp(e)
                Exit Sub
            End If

            ' If the process comes to here, we are sure that we clicked on a valid cell
            ActivateCell(curRow, col)
            AdjustLocation()
        End If
    End Sub

    Private Sub AddTax(ByVal row As Integer, ByVal col As Integer)
        Dim rowForeColor As String = Items(row).ForeColor.ToString, acc As String
        Dim cd As DataRow, IsSpecified As Boolean, j As Integer, i As Integer
        Dim Tax() As Double, TaxCount As Integer, TaxName() As String, accountNode As XmlNode
        Dim k As Integer, l As Integer

        ' Only process transaction rows
        If rowForeColor <> SystemColors.WindowText.ToString Then Exit Sub

        ' Identify the current account
        acc = Trim(Items(row).Text)

        ' Delete all the tax rows and exit if we delete the account in the current row
        If acc = "" Then
            ' Tax rows sit directly below their transaction, at most three of them. Scanning stops
            ' at the first row not in the tax color.
            For k = 1 To 3
                If Items(row + 1).ForeColor.ToString <> SharedFunctions.TaxForeColor.ToString Then Exit Sub
                ' Delete only tax accounts, since AddTax is also called from Backspace operations (eg previous tax account is deleted)
                If Trim(Items(row + 1).Text).Substring(0, 4) >= "2201" And Trim(Items(row + 1).Text).Substring(0, 4) <= "2203" Then
                    ' Delete the tax row as well
                    DelHeaderTransaction(GetActiveHeaderIndex(row + 1), Items(row + 1))
                    DelRow(row + 1)
                End If
            Next
            Exit Sub
        End If

        ' Calculate the Tax() value from the current combobox text
        ReDim Tax(4), TaxName(4)

        cd = AccountList.CompanyInfoDataset.Tables(0).Rows(0)
        ' Percentages are stored as whole numbers: "15" becomes 0.15. Only indexes 1 to 3 of Tax
        ' and TaxName are used.
        If cd("Tax1") <> "" Then Tax(1) = Val(cd("Percentage1")) / 100 : TaxName(1) = CStr(cd("Tax1"))
        If cd("Tax2") <> "" Then Tax(2) = Val(cd("Percentage2")) / 100 : TaxName(2) = CStr(cd("Tax2"))
        If cd("Tax3") <> "" Then Tax(3) = Val(cd("Percentage3")) / 100 : TaxName(3) = CStr(cd("Tax3"))

        ' Find the IRD code for the current combobox entry
        ' Typed text that is no account finds no node and keeps no tax rows.
        accountNode = AccountList.GetAccountNode("A" & Split(acc, " ")(0))

        ' Loop through the tax rows to compare and delete nonexistent tax rows
        For i = 1 To 3
            If Not IsNothing(accountNode) AndAlso Not IsNothing(accountNode.Attributes("Tax" & i)) AndAlso accountNode.Attributes("Tax" & i).InnerText = "Y" Then
                ' TaxCount counts the enabled taxes so far, so a missing tax row is inserted at
                ' row + TaxCount and tax rows stay in 2201, 2202, 2203 order. For example, with
                ' Tax1 and Tax3 enabled and only the 2201 row present, the 2203 row goes in at row
                ' + 2.
                TaxCount += 1 : IsSpecified = False
                For j = 1 To 3
                    If Items(row + j).ForeColor.ToString <> SharedFunctions.TaxForeColor.ToString Then
                        Exit For
                    ElseIf Trim(Items(row + j).Text).Substring(0, 4) = "220" & i Then
                        IsSpecified = True

                        ' Add the Tax value
                        If GetCell(row, col) <> "" Then
                            For l = 1 To Me.Columns.Count - 1
                                SetCell(row + j, l, "")
                            Next
                        End If

                        If GetCell(row, col) = "" Then
                            SetCell(row + j, col, "")
                        Else
                            ' Tax amount = rate × row amount, rounded to 2 decimals with grouping
                            ' and no parentheses. For example, 0.15 × 200.00 gives 30.00.
                            SetCell(row + j, col, FormatNumber(Tax(i) * CDec(GetCell(row, col)), 2, TriState.True, TriState.False, TriState.True))
                        End If
                        Exit For
                    End If
                Next j
                If Not IsSpecified Then
                    ' Creating new row here
                    InsertRow(row + TaxCount, False)
                    AddHeaderTransaction(GetActiveHeaderIndex(row + TaxCount), Items(row + TaxCount))
                    ' Subitems keep their own styles. The tax colors set on the item are what
                    ' OnMouseUp and JumpToNextCell compare against.
                    Items(row + TaxCount).UseItemStyleForSubItems = False
                    Items(row + TaxCount).ForeColor = SharedFunctions.TaxForeColor
                    Items(row + TaxCount).BackColor = SharedFunctions.TaxBackColor
                    SetCell(row + TaxCount, 0, "220" & i & " " & TaxName(i))
                    AddIndent(row + TaxCount, 0)
                    If GetCell(row, col) = "" Then
                        SetCell(row + TaxCount, col, "")
                    Else
                        SetCell(row + TaxCount, col, FormatNumber(Tax(i) * CDec(GetCell(row, col)), 2, TriState.True, TriState.False, TriState.True))
                    End If
                End If

            Else
                ' The tax is not enabled for this account, so its row is removed if present.
                For j = 1 To 3
                    If Items(row + j).ForeColor.ToString <> SharedFunctions.TaxForeColor.ToString Then
                        Exit For
                    ElseIf Trim(Items(row + j).Text).Substring(0, 4) = "220" & i Then
                        ' Delete rows in the list
                        DelHeaderTransaction(GetActiveHeaderIndex(row + j), Items(row + j))
                        DelRow(row + j)
                        Exit For
                    End If
                Next j
            End If
        Next
    End Sub

    Private Sub TransactSinkGridView_NewComboItemRequested(ByVal name As String, ByVal comboIndex As Integer, ByVal row As Integer, ByVal col As Integer, ByVal jump As Integer) Handles Me.NewComboItemRequested
        Dim oldValue As String, quotedName As String, MsgString As String, ret As DialogResult, AcclistCopy As TAccountList, NewAccount As AccountSetupFrm

        ' Saving the current value before any modifications
        oldValue = GetCell(row, col)

        name = Trim(name)

        ' Saving the new value
        SetCell(row, col, name)

        ' With no active header or an empty name, no account dialog is shown and the typed text is
        ' kept as is.
        If ActiveHeaderIndex >= 0 And name <> "" Then
            ' A typed "1234 Rent" keeps only "Rent" as the proposed account name.
            If (name.IndexOf(" ") = 4) AndAlso (IsNumeric(name.Substring(0, 4))) Then
                ' Validate whether what the user entered is a "xxxx yyyyy" format
                name = name.Remove(0, 5)
            ElseIf name = "<New>" Then
                ' Handle the case of the <New> account
                name = ""
            End If

            ' Limit the characters in the account name to 30 characters
            If name.Length > 30 Then name = name.Substring(0, 30)

            If name <> "" Then quotedName = " '" + name + "'" Else quotedName = ""
            ' We are safe here to add the new account
            MsgString = "Do you want to create a new account" + quotedName + "?"
            ret = MessageBox.Show(MsgString, "Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            ' Cancel adding a new account
            If ret <> DialogResult.Yes Then
                cbCombobox.Text = ""
                SetCell(row, col, oldValue)
                AddIndent(row, col)

                Exit Sub
            End If

            AcclistCopy = AccountList
            NewAccount = New AccountSetupFrm(Headers(ActiveHeaderIndex), AcclistCopy)
            AccountList = AcclistCopy

            NewAccount.TextBox1.Text = name
            ' Only an OK result with a non-empty name puts the new account into the cell.
            If NewAccount.ShowDialog = DialogResult.OK And NewAccount.TextBox1.Text <> "" Then
                SetCell(row, col, Trim(NewAccount.NewAccount.Number) + " " + Trim(NewAccount.NewAccount.Name))
            Else
                cbCombobox.Text = ""
                SetCell(row, col, oldValue)
                AddIndent(row, col)
                Exit Sub
            End If

        End If
        AddIndent(row, col)
        RaiseEvent TransactionModified(Me, row, col, name)

        JumpToNextCell(row, col, jump)
    End Sub

    Private Sub TransactSinkGridView_ComboItemSelected(ByVal name As String, ByVal comboIndex As Integer, ByVal row As Integer, ByVal col As Integer, ByVal jump As Integer) Handles Me.ComboItemSelected
        ' Saving the new value
        If GetCell(row, col).Trim <> name.Trim Then
            SetCell(row, col, name)
            AddIndent(row, col)
            RaiseEvent TransactionModified(Me, row, col, name)
        End If

        JumpToNextCell(row, col, jump)
    End Sub

    Private Sub TransactSinkGridView_TextboxItemEntered(ByVal name As String, ByVal row As Integer, ByVal col As Integer, ByVal jump As Integer) Handles Me.TextboxItemEntered

        If GetCell(row, col).Trim <> name.Trim Then
            If ColType(col) = ColumnType.NumTextbox Then
                ' automatic conversion of the NumTextbox inputs into formatted numbers
                If Not IsNumeric(name) Then
                    name = ""
                ElseIf col = 1 Or (ParentWindowType = "G" And col = 2) Then
                    name = FormatNumber(name, 2, TriState.True, TriState.False, TriState.True)
                End If

                SetCell(row, col, name)

                ' Add the GST Tax to the Account
                If (ParentWindowType = "G" And (col = 1 Or col = 2)) Or (ParentWindowType <> "G" And col = 1) Then
                    AddTax(row, col)
                End If
                ' Deactivate all the numbers in the opposite column
                If ParentWindowType = "G" Then
                    ' In the "G" window a row holds an amount in only one of columns 1 and 2.
                    ' Entering one clears the other.
                    If name <> "" Then
                        If col = 1 Then
                            SetCell(row, 2, "")
                        ElseIf col = 2 Then
                            SetCell(row, 1, "")
                        End If
                    Else
                        SetCell(row, col, "")
                    End If
                End If
            Else
                SetCell(row, col, name)
                ' Memos are added to MemoList once, for later suggestions.
                If MemoList.FindStringExact(name) = -1 Then MemoList.Items.Add(name)
            End If

            AddIndent(row, col)

            RaiseEvent TransactionModified(Me, row, col, name)
        Else
            ' Scan for the GST tax rows even when the amount does not change, like BackSpace over the first cell
            If IsNothing(Items(row).Tag) Then
                If ColType(col) = ColumnType.NumTextbox Then AddTax(row, col)
                RaiseEvent TransactionModified(Me, row, col, name)
            End If
        End If

        JumpToNextCell(row, col, jump)
    End Sub

    Private Sub JumpToNextCell(ByVal row As Integer, ByVal col As Integer, ByVal jump As Integer)
        ' Possible jump directions:
        ' 1 ---> next column
        ' 2 ---> back column
        ' 3 ---> up row
        ' 4 ---> down row
        Dim Y As Integer, evnt As MouseEventArgs, rowIsEmpty As Boolean
        Dim m As Integer

        If jump = 1 And col < Me.Columns.Count - 1 Then   ' jump to the next column
            ' Jumps are simulated left clicks at the middle of the target cell, 2 pixels below the
            ' row top.
            Y = Items(row).Bounds.Top + 2
            ' Jump over a column that is not in the normal text color
            If Items(row).SubItems(col + 1).ForeColor.ToString <> SystemColors.WindowText.ToString Then
                evnt = New MouseEventArgs(MouseButtons.Left, 1, CInt(_FindX(col + 2, Me.Columns) + Me.Columns(col + 2).Width / 2), Y, 0)
            Else
                evnt = New MouseEventArgs(MouseButtons.Left, 1, CInt(_FindX(col + 1, Me.Columns) + Me.Columns(col + 1).Width / 2), Y, 0)
            End If

            OnMouseUp(evnt)
        ElseIf jump = 1 And col = Me.Columns.Count - 1 Then     ' checking for an empty row
            If Not IsNothing(Items(row + 1).Tag) AndAlso (Items(row + 1).Tag.ToString.StartsWith("H") Or Items(row + 1).Tag = "C" Or Items(row + 1).Tag = "N") Then
                ' Check if this is the last empty row
                rowIsEmpty = True
                For m = 0 To col
                    ' A cell counts as empty when Val gives 0, so the row is treated as empty if
                    ' no cell starts with a nonzero number.
                    If GetCell(row, m) <> "" AndAlso Val(GetCell(row, m)) <> 0 Then rowIsEmpty = False : Exit For
                Next
                ' If this is the last empty row, move on to the next control
                ' and exit before jumping one more time
                If rowIsEmpty = True Then
                    ' Skip forward to the next header row, so the click below lands on the row
                    ' after it.
                    If row < Items.Count - 2 Then
                        Do Until (Not IsNothing(Items(row).Tag)) AndAlso Items(row).Tag.ToString.StartsWith("H")
                            row = row + 1
                        Loop
                    ElseIf row = Items.Count - 2 Then
                        RaiseEvent JumpToNextControl()
                        Exit Sub
                    End If
                End If
            End If
            Y = Items(row + 1).Bounds.Top + 2

            ' Tax rows have a locked account column, so the jump lands on column 1.
            If Items(row + 1).ForeColor.ToString = SharedFunctions.TaxForeColor.ToString Then
                evnt = New MouseEventArgs(MouseButtons.Left, 1, CInt(_FindX(1, Me.Columns) + Me.Columns(1).Width / 2), Y, 0)
            Else
                evnt = New MouseEventArgs(MouseButtons.Left, 1, CInt(_FindX(0, Me.Columns) + Me.Columns(0).Width / 2), Y, 0)
            End If

            OnMouseUp(evnt)
        ElseIf jump = 2 And col > 0 Then        ' jump to the previous column
            ' Going back from column 1 of a tax row goes to the last column of the row above.
            If Items(row).ForeColor.ToString = SharedFunctions.TaxForeColor.ToString And col = 1 Then
                Y = Items(row - 1).Bounds.Top + 2
                evnt = New MouseEventArgs(MouseButtons.Left, 1, CInt(_FindX(Me.Columns.Count - 1, Me.Columns) + Me.Columns(Me.Columns.Count - 1).Width / 2), Y, 0)
            Else
                If Items(row).SubItems(col - 1).ForeColor.ToString <> SystemColors.WindowText.ToString Then
                    Y = Items(row).Bounds.Top + 2
                    evnt = New MouseEventArgs(MouseButtons.Left, 1, CInt(_FindX(col - 2, Me.Columns) + Me.Columns(col - 2).Width / 2), Y, 0)
                Else
                    Y = Items(row).Bounds.Top + 2
                    evnt = New MouseEventArgs(MouseButtons.Left, 1, CInt(_FindX(col - 1, Me.Columns) + Me.Columns(col - 1).Width / 2), Y, 0)
                End If
            End If

            OnMouseUp(evnt)
        ElseIf jump = 2 And col = 0 Then
            ' The first editable row is 0 in the "G" window and 1 otherwise. Going back from it
            ' leaves the grid.
            If (ParentWindowType = "G" And row = 0) Or (ParentWindowType <> "G" And row = 1) Then
                RaiseEvent JumpToPreviousControl()
            ElseIf ParentWindowType <> "G" And row > 2 And Items(row - 1).Font.Bold Then
                Do Until Items(row).Tag = "N"
                    row = row - 1
                Loop
                Y = Items(row).Bounds.Top + 2
                evnt = New MouseEventArgs(MouseButtons.Left, 1, CInt(_FindX(Me.Columns.Count - 1, Me.Columns) + Me.Columns(Me.Columns.Count - 1).Width / 2), Y, 0)
                OnMouseUp(evnt)
            Else
                Y = Items(row - 1).Bounds.Top + 2
                evnt = New MouseEventArgs(MouseButtons.Left, 1, CInt(_FindX(Me.Columns.Count - 1, Me.Columns) + Me.Columns(Me.Columns.Count - 1).Width / 2), Y, 0)
                OnMouseUp(evnt)
            End If
        ElseIf jump = 3 Then

        ElseIf jump = 4 Then
        End If
End Sub

    ''' <summary>
    ''' Gives focus to the account column of the first editable row by simulating a click on it.
    ''' </summary>
    Sub ListViewGotInputFocus()
        Dim Y As Integer, evnt As MouseEventArgs


        If ParentWindowType = "G" Then
            Y = Items(0).Bounds.Top + 5
        Else
            Y = Items(1).Bounds.Top + 5
        End If
        evnt = New MouseEventArgs(MouseButtons.Left, 1, CInt(_FindX(0, Me.Columns) + Me.Columns(0).Width / 2), Y, 0)

        OnMouseUp(evnt)
    End Sub


End Class
End Namespace
