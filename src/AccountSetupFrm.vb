' Provides a dialog for adding an account under an account header, or editing an existing one,
' with an optional parent account and up to three tax flags. The constructor lists headers in
' ComboBox3, and UpdateForm then shows the tax boxes, reloads the parent list in Combobox1 and
' proposes the next free number through SetAccountNumber. ModifyAccount sets ModifyFlag and loads
' an existing account's XML node, which stops number proposals and turns the next save into a
' modify. Button1_Click builds a TAccount from the fields, appends or modifies it, and turns its
' ErrorFlag into warnings. For a parent name not in the list, it can open a nested instance of
' this dialog to create that parent. The dataChanged flag, set by input handlers once the form is
' visible, decides whether closing asks to save.
Option Explicit On

Imports System.Xml
Public Class AccountSetupFrm

    ''' <summary>
    ''' Stores the header and list, fills the header combo, then refreshes the form. When the given
    ''' header is the general journal header (a reference comparison), the first listed header
    ''' becomes current and the user may switch headers. Otherwise the combo shows the given header
    ''' and is locked.
    ''' </summary>
    Public Sub New(ByRef header As TAccountHeader, ByRef accList As TAccountList)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        AccountList = accList
        CurrentHeader = header
        transDB = New AccessDB

        Dim i As Integer
        ' Only every second header is listed, so combo index k stands for header 2k.
        ' ComboBox3_SelectedIndexChanged relies on this mapping.
        For i = 0 To AccountList.Headers.Count - 1 Step 2
            ComboBox3.Items.Add(AccountList.Headers.Item(i).HeaderNumber & " " & _
                                AccountList.Headers.Item(i).HeaderName)
        Next
        If CurrentHeader Is AccountList.GeneralJournalHeader Then
            ' Setting the index raises SelectedIndexChanged, which also sets CurrentHeader and
            ' calls UpdateForm, so the form is refreshed again at the end of the constructor.
            ComboBox3.SelectedIndex = 0
            CurrentHeader = CType(AccountList.Headers(0), TAccountHeader)
        Else
            ComboBox3.Text = CurrentHeader.HeaderNumber & " " & CurrentHeader.HeaderName
            ComboBox3.Enabled = False
        End If

        UpdateForm()

    End Sub

    'Variable Declaration
    Private AccountList As TAccountList
    Private tNewAccount As TAccount
    Private ModifyFlag As Boolean
    Private CurrentHeader As TAccountHeader
    Private CurrentAccountID As String
    Private transDB As AccessDB
    ''' <summary>
    ''' Candidate three-digit suffix from 1 to 999, searched upward by SetAccountNumber.
    ''' </summary>
    Private NewAccountNumber As Integer
    ''' <summary>
    ''' Parent as "Number Name", recorded by ModifyAccount and compared at save to detect a parent
    ''' change. It stays Nothing for a top-level account.
    ''' </summary>
    Private OldParent As String
    Private tParentChanged As Boolean
    ''' <summary>
    ''' Set by input handlers only while the form is visible, so values filled in during loading
    ''' don't count as edits.
    ''' </summary>
    Private dataChanged As Boolean

    'Methods, Properties And Events
    Public Property ParentAccountChanged() As Boolean
        Get
            Return tParentChanged
        End Get
        Set(ByVal Value As Boolean)
            tParentChanged = Value
        End Set
    End Property

    Public Property NewAccount() As TAccount
        Get
            Return tNewAccount
        End Get
        Set(ByVal Value As TAccount)
            tNewAccount = Value
        End Set
    End Property

    ''' <summary>
    ''' Label7 holds the first character of the header number, the prefix that every account under
    ''' the header shares. Tax boxes start hidden, and each is shown only when its company tax name
    ''' is not empty; the group box is shown when any of them is.
    ''' </summary>
    Private Sub UpdateForm()

        Label7.Text = CurrentHeader.HeaderNumber.Chars(0)
        GroupBox2.Visible = False
        CheckBox3.Visible = False
        CheckBox4.Visible = False
        CheckBox5.Visible = False

        With AccountList.CompanyInfoDataset.Tables(0).Rows(0)
            If .Item("Tax1") <> "" Then
                GroupBox2.Visible = True
                CheckBox3.Visible = True
                CheckBox3.Text = CStr(.Item("Tax1"))
            End If
            If .Item("Tax2") <> "" Then
                GroupBox2.Visible = True
                CheckBox4.Visible = True
                CheckBox4.Text = CStr(.Item("Tax2"))
            End If
            If .Item("Tax3") <> "" Then
                GroupBox2.Visible = True
                CheckBox5.Visible = True
                CheckBox5.Text = CStr(.Item("Tax3"))
            End If
        End With

        UpdateComboItems()
        SetAccountNumber()
        TextBox1.Focus()

    End Sub

    ''' <summary>
    ''' Rebuilds the parent choices from the current header's items. Index 0 never counts as a
    ''' parent, since the code elsewhere tests for an index above 0.
    ''' </summary>
    Private Sub UpdateComboItems()

        Dim i As Integer
        Combobox1.Items.Clear()
        For i = 0 To CurrentHeader.Items.Count - 1
            Combobox1.Items.Add(CurrentHeader.Items(i))
        Next

    End Sub

    ''' <summary>
    ''' Add mode only. Starts one above a base number and takes the first three-digit suffix whose
    ''' prefixed number FindString does not find among general journal accounts.
    ''' </summary>
    Private Sub SetAccountNumber()
        Dim parString, checkString, tempNumberString As String
        Dim searchResult As Integer

        If ModifyFlag = False Then
            checkString = Label7.Text
            If (Combobox1.Enabled = True) AndAlso Combobox1.SelectedIndex > 0 Then
                parString = Trim(Me.Combobox1.Text)
                ' The substring starts after the prefix digit and has the length of the space's
                ' index, so it includes the space. For "2100 Cash" this gives "100 ", Val gives
                ' 100, the search starts at 101 and checks "2101".
                parString = parString.Substring(1, parString.IndexOf(" "))
            Else
                ' With no parent, the base is the header number without its prefix. Headers 2200
                ' and 3100 get bases 209 and 109, so the search starts at 210 or 110 and skips the
                ' reserved numbers named in Button1_Click's messages.
                parString = CurrentHeader.HeaderNumber.Substring(1)
                If CDbl(CurrentHeader.HeaderNumber) = 2200 Then
                    parString = "209"
                ElseIf CDbl(CurrentHeader.HeaderNumber) = 3100 Then
                    parString = "109"
                End If
            End If

            NewAccountNumber = CInt(Val(parString) + 1)
            While NewAccountNumber <= 999
                ' Pads to three digits, e.g. 7 becomes 1007 and then "007".
                tempNumberString = (NewAccountNumber + 1000).ToString.Substring(1)
                searchResult = SharedFunctions.FindString( _
                    GeneralJournalFrm.getSingletonObject.AccountList.GeneralJournalHeader, checkString & tempNumberString)
                If searchResult = -1 Then Exit While
                NewAccountNumber += 1
            End While

            ' If every suffix up to 999 is taken, the user is warned and the dialog closes.
            If NewAccountNumber <= 999 Then
                TextBox3.Text = tempNumberString
            Else
                MessageBox.Show("Account # is out of range!", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.Close()
            End If
        End If

    End Sub

    ''' <summary>
    ''' ModifyFlag is set first because the later Combobox1 selection raises SelectedIndexChanged.
    ''' The flag keeps SetAccountNumber from replacing the loaded number.
    ''' </summary>
    Public Sub ModifyAccount(ByVal AccID As String)

        ModifyFlag = True
        CurrentAccountID = AccID
        Dim currentAcc As Xml.XmlNode = AccountList.GetAccountNode(AccID)
        With currentAcc
            ' The Number attribute includes the prefix character, which is dropped because Label7
            ' already shows it.
            TextBox3.Text = .Attributes("Number").InnerText.Substring(1) 'Account number
            TextBox1.Text = .Attributes("Name").InnerText 'Account name
            TextBox4.Text = .Attributes("Description").InnerText 'Description
            ' For a reserved account ("R"), everything but the description is locked. The method
            ' returns before loading parent and tax state.
            If Not IsNothing(.Attributes("Attributes")) AndAlso _
                .Attributes("Attributes").InnerText = "R" Then
                TextBox1.Enabled = False
                TextBox3.Enabled = False
                CheckBox1.Enabled = False
                Combobox1.Enabled = False
                GroupBox2.Enabled = False
                MessageBox.Show("System reserved account. You can only change the " & _
                    "description.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                DialogResult = DialogResult.None
                Exit Sub
            End If
            ' An account whose XML parent is not the header node is a sub-account. Checking
            ' CheckBox1 enables the combo, and OldParent is built in the same "Number Name" form
            ' as the combo items so it can be matched exactly.
            If Not .ParentNode Is CurrentHeader.HeaderNode Then
                'Parent account
                CheckBox1.Checked = True
                OldParent = .ParentNode.Attributes("Number").InnerText & " " & _
                            .ParentNode.Attributes("Name").InnerText
                Combobox1.SelectedIndex = SharedFunctions.FindStringExact(Combobox1, OldParent)
            End If
            If Not IsNothing(.Attributes("Tax1")) AndAlso .Attributes("Tax1").InnerText = "Y" Then
                CheckBox3.Checked = True
            End If
            If Not IsNothing(.Attributes("Tax2")) AndAlso .Attributes("Tax2").InnerText = "Y" Then
                CheckBox4.Checked = True
            End If
            If Not IsNothing(.Attributes("Tax3")) AndAlso .Attributes("Tax3").InnerText = "Y" Then
                CheckBox5.Checked = True
            End If
        End With

    End Sub

    ''' <summary>
    ''' Unchecking clears and disables the parent combo. Button1_Click then saves the account with
    ''' an empty parent, as a top-level account.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked Then
            Combobox1.Enabled = True
        Else
            Combobox1.Text = ""
            Combobox1.Enabled = False
        End If
        If Me.Visible Then dataChanged = True
    End Sub

    Private Sub OtherCheckBoxes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged
        If Me.Visible Then dataChanged = True
    End Sub

    ''' <summary>
    ''' Enter acts as Tab and Escape clears the box.
    ''' </summary>
    Private Sub TextBoxes_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress, TextBox4.KeyPress, TextBox1.KeyPress

        If e.KeyChar = Chr(Keys.Enter) Then
            SendKeys.Send("{TAB}")
            e.Handled = True
            Exit Sub
        ElseIf e.KeyChar = Chr(Keys.Escape) Then
            CType(sender, TextBox).Text = ""
            e.Handled = True
            Exit Sub
        End If

        ' Codes 24, 3, 26 and 22 are the control characters for Ctrl+X, Ctrl+C, Ctrl+Z and Ctrl+V,
        ' which are left to the text box.
        If Asc(e.KeyChar) = 24 Or Asc(e.KeyChar) = 3 Or Asc(e.KeyChar) = 26 Or Asc(e.KeyChar) = 22 Then
            ' Cut, undo and paste change the text; copy does not.
            If Asc(e.KeyChar) <> 3 Then dataChanged = True
            Exit Sub
        End If

        ' The account number box accepts only digits and Backspace; any other key beeps and is
        ' discarded.
        If sender Is TextBox3 Then
            If Not (IsNumeric(e.KeyChar) Or e.KeyChar = Chr(Keys.Back)) Then
                Beep()
                e.Handled = True
            End If
        End If

        dataChanged = True

    End Sub

    ''' <summary>
    ''' Autocompletes the parent combo. Listed punctuation, clipboard and undo keys, Escape and
    ''' Backspace keep default handling. Any other key is handled here: the selection is replaced by
    ''' the typed character, and the result is rejected if it exceeds MaxLength. The first item
    ''' found by FindString is then shown in full.
    ''' </summary>
    Private Sub Combobox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Combobox1.KeyPress
        Dim Pos As Integer
        Dim Text_Ins As String
        Dim searchResult As Integer

        If e.KeyChar = Chr(Keys.Enter) Then
            SendKeys.Send("{TAB}")
            e.Handled = True
            Exit Sub
        ElseIf e.KeyChar = "("c Or e.KeyChar = "&"c Or e.KeyChar = "'"c Or e.KeyChar = "%"c Or _
               e.KeyChar = "!"c Or e.KeyChar = """"c Or e.KeyChar = "$"c Or e.KeyChar = "#"c Or _
               e.KeyChar = Chr(16) Or _
               Asc(e.KeyChar) = 24 Or Asc(e.KeyChar) = 3 Or Asc(e.KeyChar) = 26 Or Asc(e.KeyChar) = 22 Or _
               e.KeyChar = Chr(Keys.Escape) Or e.KeyChar = Chr(Keys.Back) Then
            Exit Sub
        End If

        e.Handled = True

        Text_Ins = ""
        Pos = CInt(sender.SelectionStart)
        Text_Ins = CType(sender.Text.Remove(Pos, sender.SelectionLength), String)
        Text_Ins = Text_Ins.Insert(Pos, e.KeyChar)

        If Text_Ins.Length > sender.MaxLength Then
            Exit Sub
        Else
            sender.text = Text_Ins
        End If

        If Text_Ins.Trim = "" Then
            sender.SelectionStart = Pos + 1
            Exit Sub
        End If

        searchResult = SharedFunctions.FindString(sender, Text_Ins)
        If searchResult > -1 Then
            sender.SelectedIndex = searchResult
            sender.Text = sender.Items(searchResult)
            ' The caret goes right after the typed part, and the rest of the item is selected so
            ' further typing replaces it. Typing "21" with match "2100 Cash" puts the caret at 2.
            ' If the typed text is not inside the item, the part after its first space is located
            ' instead.
            Dim tPos As Integer = CType(sender.Text.ToLower.IndexOf(Text_Ins.ToLower), Integer)
            If tPos = -1 Then
                Dim subText As String = _
                Trim(Text_Ins).Remove(0, (Trim(Text_Ins).IndexOf(" ") + 1))
                tPos = CType(sender.Text.ToLower.IndexOf(subText.ToLower), Integer)
                sender.SelectionStart = tPos + subText.Length
            Else
                sender.SelectionStart = tPos + Text_Ins.Length
            End If
            sender.SelectionLength = sender.Items(searchResult).Length
        Else
            sender.SelectionStart = Pos + 1
        End If

        dataChanged = True

    End Sub

    ''' <summary>
    ''' Custom Tab handling on the combo: forward goes to the description, backward goes to the
    ''' parent checkbox.
    ''' </summary>
    Private Sub Combobox1_TabKeyPressed(ByVal forward As Boolean) Handles Combobox1.TabKeyPressed
        If forward Then
            TextBox4.Focus()
        Else
            CheckBox1.Focus()
        End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' The dialog closes with OK at the end of a successful save. Every rejection path leaves
    ''' DialogResult at None, so the dialog stays open.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim tmpTotalAccountNumber, searchResultString As String
        Dim newAccountText As String
        Dim tmpTax1, tmpTax2, tmpTax3 As String

        If Trim(TextBox1.Text) = "" Or Trim(TextBox3.Text) = "" Then
            MessageBox.Show("Account # and Account Name must be entered.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.DialogResult = DialogResult.None
            Exit Sub
        End If

        If Not SharedFunctions.CheckTextboxNumber(TextBox3.Text, "I"c, "Account #") Then
            Me.DialogResult = DialogResult.None
            Exit Sub
        End If
        ' Normalizes the number to three digits, e.g. "5" becomes 1005 and then "005".
        TextBox3.Text = (1000 + Val(TextBox3.Text)).ToString.Substring(1)

        ' Text that matches no real parent item is read as a request to create one. A leading
        ' "NNNN " number is stripped ("2100 Cash" becomes "Cash"), "<New>" becomes empty, and the
        ' name is cut to the maximum length. After the nested dialog, this dialog always stays
        ' open so the user can review the new parent before saving.
        If Combobox1.Enabled And SharedFunctions.FindStringExact(Combobox1, Combobox1.Text) < 1 Then
            newAccountText = Combobox1.Text.Trim
            If newAccountText.IndexOf(" ") = 4 AndAlso IsNumeric(newAccountText.Substring(0, 4)) Then
                newAccountText = newAccountText.Remove(0, 5)
            ElseIf newAccountText = "<New>" Then
                newAccountText = ""
            End If
            If newAccountText.Length > SharedFunctions.ACCOUNTNAME_MAXLENGTH Then newAccountText = newAccountText.Substring(0, SharedFunctions.ACCOUNTNAME_MAXLENGTH)
            Dim newNameString As String = ""
            If newAccountText <> "" Then newNameString = " '" & newAccountText & "'"
            If MessageBox.Show("Do you want to create a new account " & newNameString & "?", _
                    "Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                Me.DialogResult = DialogResult.None
                Dim tNewAcctSetupFrm As New AccountSetupFrm(CurrentHeader, AccountList)
                tNewAcctSetupFrm.TextBox1.Text = newAccountText.Trim
                If tNewAcctSetupFrm.ShowDialog = DialogResult.OK Then
                    Me.UpdateComboItems()
                    Combobox1.Text = Trim(tNewAcctSetupFrm.NewAccount.Number) & " " & Trim(tNewAcctSetupFrm.NewAccount.Name)
                    ' A new parent changes the number base, so in add mode the proposal is
                    ' recomputed.
                    If ModifyFlag = False Then Me.SetAccountNumber()
                End If
                tNewAcctSetupFrm.Dispose()
            End If
            Me.DialogResult = DialogResult.None
            Exit Sub
        ElseIf Combobox1.Enabled And SharedFunctions.FindStringExact(Combobox1, Combobox1.Text) >= 1 Then
            searchResultString = Trim(Combobox1.Text)
            ' A parent's identifier is "A" plus its number, e.g. "2100 Cash" becomes "A2100".
            searchResultString = "A" & searchResultString.Substring(0, searchResultString.IndexOf(" "))
        Else
            searchResultString = ""
        End If

        ' Unchecked taxes leave their variables as Nothing.
        If CheckBox3.Checked Then tmpTax1 = "Y"
        If CheckBox4.Checked Then tmpTax2 = "Y"
        If CheckBox5.Checked Then tmpTax3 = "Y"

        ' Full number is prefix plus suffix, e.g. "2" and "105" give "2105".
        tmpTotalAccountNumber = Label7.Text + TextBox3.Text
        NewAccount = New TAccount(CurrentHeader, TextBox1.Text, tmpTotalAccountNumber, TextBox4.Text, _
                searchResultString, tmpTax1, tmpTax2, tmpTax3, "", AccountList)

        If ModifyFlag = True Then
            NewAccount.ModifyAccount(CurrentAccountID)
            ' VB treats Nothing and "" as equal here, so a top-level account that stays top-level
            ' is not flagged as changed.
            If Not Combobox1.Enabled Then Combobox1.Text = ""
            If OldParent <> Trim(Combobox1.Text) Then Me.ParentAccountChanged = True
        Else
            NewAccount.AppendAccount()
        End If

        ' Each known ErrorFlag shows its warning and keeps the dialog open. Any other value falls
        ' through to success.
        If NewAccount.ErrorFlag = 1 Then
            MessageBox.Show("Account # '" + tmpTotalAccountNumber + "' already exists!", _
                "Account Setup", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.DialogResult = DialogResult.None
            Exit Sub
        ElseIf NewAccount.ErrorFlag = 4 Then
            MessageBox.Show("Account Name '" + TextBox1.Text.Trim + "' already exists in this category!", _
                "Account Setup", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.DialogResult = DialogResult.None
            Exit Sub
        ElseIf NewAccount.ErrorFlag = 2 Then
            MessageBox.Show("You cannot create more than 5 level deep sub-accounts!", _
                "Account Setup", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.DialogResult = DialogResult.None
            Exit Sub
        ElseIf NewAccount.ErrorFlag = 3 Then
            MessageBox.Show("An account cannot be a sub-account of itself!", _
                "Account Setup", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.DialogResult = DialogResult.None
            Exit Sub
        ElseIf NewAccount.ErrorFlag = 7 Then
            MessageBox.Show("This account is a reserved account. Its name, number and parent account cannot " & _
                "be modified!", "Account Setup", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.DialogResult = DialogResult.None
            Exit Sub
        ElseIf NewAccount.ErrorFlag = 8 Then
            MessageBox.Show("Account # range 2201-2203 are reserved for tax accounts, " & _
                "please use another number.", "Account Setup", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.DialogResult = DialogResult.None
            Exit Sub
        ElseIf NewAccount.ErrorFlag = 10 Then
            MessageBox.Show("Account # '3101' is reserved, please use another number.", _
                "Account Setup", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.DialogResult = DialogResult.None
            Exit Sub
        End If

        ' Clearing the flag keeps the Closing handler from asking to save again.
        dataChanged = False
        Me.DialogResult = DialogResult.OK

    End Sub

    ''' <summary>
    ''' Choosing a parent changes the number base, so the proposal is recomputed in add mode.
    ''' </summary>
    Private Sub Combobox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combobox1.SelectedIndexChanged
        SetAccountNumber()
    End Sub

    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        ' Combo index k maps to header 2k, matching how the constructor filled the list.
        CurrentHeader = CType(AccountList.Headers.Item(ComboBox3.SelectedIndex * 2), TAccountHeader)
        UpdateForm()
    End Sub

    Private Sub AccountSetupFrm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim tResult As DialogResult
        ' Choosing Yes runs the same save path as the Save button. Cancel and a failed save both
        ' leave DialogResult at None and cancel the closing, as Mono closes the dialog otherwise.
        If dataChanged Then
            tResult = MessageBox.Show("Do you want to save your changes?", Me.Text, _
                        MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            If tResult = DialogResult.Cancel Then
                Me.DialogResult = DialogResult.None
                e.Cancel = True
            ElseIf tResult = DialogResult.Yes Then
                ' DialogResult is preset to OK because Button1_Click changes it only on rejection.
                ' On success it stays OK and closing goes on; choosing No closes without saving.
                Me.DialogResult = DialogResult.OK
                Button1_Click(sender, e)
                e.Cancel = (Me.DialogResult = DialogResult.None)
            End If
        End If
    End Sub
    Private Sub AccountSetupFrm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' F1 opens the AccountSetup page of the help file in the software folder.
        If e.KeyValue = Keys.F1 Then
            Help.ShowHelp(Me, SharedFunctions.SoftwarePath & "\TalriRioHelp.chm", "AccountSetup.htm")
        End If
    End Sub

End Class
