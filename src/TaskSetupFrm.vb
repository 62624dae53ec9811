''' <summary>
''' A dialog that creates a new task or edits an existing one in the shared TaskTable, keeping the
''' AssignedTo and Location lookup tables and two list views in step. The constructor proposes the
''' next free sequence number. ModifyTask, called after construction, loads an existing row and sets
''' the row field, which switches Button1_Click from inserting to updating. Button1_Click validates,
''' writes the row, calls SaveTask to record lookup values and persist the dataset, then adds or
''' rewrites the matching items in the MainFrm and TaskFrm list views. ModifyFlag is set by edits
''' and cleared by saves, and the Closing handler uses it to offer a save.
''' </summary>
Public Class TaskSetupFrm

    ''' <summary>
    ''' True once the user has typed, picked or clicked something since the last save or delete; the
    ''' Closing handler prompts only while it is set.
    ''' </summary>
    Private ModifyFlag As Boolean
    Private dtable As DataTable
    ''' <summary>
    ''' Nothing for a new task; set by ModifyTask or by the first successful insert, after which a
    ''' later save updates this same row instead of adding another.
    ''' </summary>
    Private row As DataRow
    ''' <summary>
    ''' Holds only the four-digit sequence in InitializeForm, but the full year-plus-sequence number
    ''' in Button1_Click.
    ''' </summary>
    Private taskNumber As Long

    Public Sub New()
        InitializeComponent()
        ' InitializeForm sets properties on designer controls, so it must run after
        ' InitializeComponent.
        InitializeForm()
    End Sub

    Private Sub InitializeForm()
        DateTimePicker1.CustomFormat = "dd MMMM yyyy"
        DateTimePicker2.CustomFormat = "dd MMMM yyyy"
        ' A blank custom format makes the completion picker show nothing until Complete is
        ' checked.
        DateTimePicker3.CustomFormat = " "
        ComboBox2.SelectedIndex = 1
        ' The label shows the year prefix a new task's number will get.
        Label3.Text = "Task #:    " & Date.Today.Year.ToString
        dtable = TAccountList.getSingletonObject().TasksDataset.Tables("TaskTable")
        Dim foundRow As DataRow()
        Dim x As Integer, candidateNumber As String
        ' Sorting descending on Number puts the highest stored number first; every number is a
        ' four-digit year followed by a four-digit sequence, so Substring(4) gives its sequence,
        ' e.g. 20240012 gives 0012 and a proposal of 13.
        foundRow = dtable.Select("", "Number DESC")
        ' With an empty table the proposal stays 1.
        taskNumber = 1
        If foundRow.Length > 0 Then
            taskNumber = Val(foundRow(0)("Number").substring(4)) + 1
        End If
        ' When the sequence would pass 9999, reuse the first free sequence for this year. If none
        ' is free, taskNumber stays 9999 and the duplicate check on save rejects it.
        If taskNumber > 9999 Then
            taskNumber = 9999
            For x = 1 To 9999
                ' Builds the full number for sequence x in the current year, e.g. x = 7 in 2024
                ' gives 20240007.
                candidateNumber = Date.Today.Year.ToString & (10000 + x).ToString.Substring(1)
                foundRow = dtable.Select("Number = " & candidateNumber)
                If foundRow.Length = 0 Then
                    taskNumber = x
                    Exit For
                End If
            Next
        End If
        ' Adding 10000 and dropping the first digit pads to four digits, e.g. 13 becomes 10013 and
        ' then 0013.
        TextBox3.Text = (10000 + taskNumber).ToString.Substring(1)
        TextBox1.BringToFront()
        TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Loads the task with the given full number into the controls and keeps its row, so the next
    ''' save updates it. The label keeps the task's own year rather than today's. Dates are stored
    ''' as yyyy/MM/dd text and parsed back with DateValue.
    ''' </summary>
    Sub ModifyTask(ByVal number As String)
        Label3.Text = "Task #:    " & number.Substring(0, 4)
        Dim foundRow As DataRow()
        foundRow = dtable.Select("Number = '" & number & "'")
        ' When the number is not found, row stays Nothing.
        If foundRow.Length = 0 Then
            MessageBox.Show("Data error. Please restart the application.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        row = foundRow(0)
        TextBox1.Text = row("Subject")
        TextBox3.Text = row("Number").ToString.Substring(4)
        DateTimePicker1.Value = DateValue(row("DueDate"))
        ComboBox2.Text = row("Importance")
        TextBox4.Text = row("Assignedto")
        DateTimePicker2.Value = DateValue(row("AssignedDate"))
        TextBox5.Text = row("Location")
        ' An empty DateCompleted means the task is still open; otherwise Complete is ticked and
        ' the completion picker is shown with the stored date.
        If row("DateCompleted") <> "" Then
            CheckBox1.Checked = True
            DateTimePicker3.Enabled = True
            DateTimePicker3.CustomFormat = "dd MMMM yyyy"
            DateTimePicker3.Value = DateValue(row("DateCompleted"))
        End If
        TextBox2.Text = row("Notes")
    End Sub

    ''' <summary>
    ''' Saves the form: checks the subject, sequence and dates, builds the full number, rejects a
    ''' number another row already uses, writes the row and updates both list views. Each failed
    ''' check returns before anything is written.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim foundRow As DataRow()
        If Trim(TextBox1.Text) = "" Then
            MessageBox.Show("You must enter a Subject.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' The dialog closes with Yes only at the end of a successful save, so it stays open
            ' after a failed check.
            DialogResult = DialogResult.None
            Exit Sub
        End If
        If Not CheckTextboxNumber(TextBox3.Text, "I"c, "Task #") Then
            DialogResult = DialogResult.None
            Exit Sub
        End If
        ' A completion date is compared only when Complete is ticked, and only against the
        ' assignment date.
        If DateTimePicker3.Enabled AndAlso DateTimePicker3.Value < DateTimePicker2.Value Then
            MessageBox.Show("Completion date cannot be before the Assignment date.", "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            DialogResult = DialogResult.None
            Exit Sub
        End If
        ' Normalises the typed sequence to four digits, e.g. 7 becomes 0007.
        TextBox3.Text = (10000 + Val(TextBox3.Text)).ToString.Substring(1)
        ' A new task's number is today's year plus the padded sequence, e.g. 2024 and 0012 give
        ' 20240012. An edited task keeps its own year, as its label shows.
        taskNumber = (Date.Today.Year.ToString & TextBox3.Text)
        If Not IsNothing(row) Then taskNumber = row("Number").ToString.Substring(0, 4) & TextBox3.Text
        foundRow = dtable.Select("Number = " & taskNumber)
        Dim lObj, vObj As ListViewItem, notes As String, x As Integer, oldNumber As String
        If IsNothing(row) Then
            If foundRow.Length > 0 Then
                MessageBox.Show("Task # '" & taskNumber & "' already exists.", "Task", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                DialogResult = DialogResult.None
                Exit Sub
            End If
            ' Number is set before the row is added to the table; the other fields are filled in
            ' afterwards on the row already in the table.
            row = dtable.NewRow
            row("Number") = taskNumber
            dtable.Rows.Add(row)
            row("Subject") = TextBox1.Text.Trim
            ' Dates are stored as yyyy/MM/dd text, the form ModifyTask parses back.
            row("DueDate") = Format(DateTimePicker1.Value, "yyyy/MM/dd")
            row("Importance") = ComboBox2.Text
            row("Assignedto") = TextBox4.Text
            row("AssignedDate") = Format(DateTimePicker2.Value, "yyyy/MM/dd")
            row("Location") = TextBox5.Text
            If DateTimePicker3.Enabled Then
                row("DateCompleted") = Format(DateTimePicker3.Value, "yyyy/MM/dd")
            Else
                row("DateCompleted") = ""
            End If
            row("Notes") = TextBox2.Text.Trim
            ' SaveTask persists the dataset only after every field of the row is filled.
            SaveTask()
            ' lObj is the short MainFrm item (due date and subject, tagged with the number); vObj
            ' is the full TaskFrm item, whose column order must match the SubItems indexes used by
            ' the update branch.
            lObj = New ListViewItem
            vObj = New ListViewItem
            lObj.Text = Format(CDate(row("DueDate")), "dd/MM/yyyy")
            lObj.SubItems.Add(row("Subject"))
            lObj.Tag = row("Number")
            vObj.Text = row("Number")
            vObj.SubItems.Add(Format(CDate(row("DueDate")), "dd/MM/yyyy"))
            vObj.SubItems.Add(row("Subject"))
            vObj.SubItems.Add(row("Assignedto"))
            vObj.SubItems.Add(Format(CDate(row("AssignedDate")), "dd/MM/yyyy"))
            vObj.SubItems.Add(row("Location"))
            vObj.SubItems.Add(row("Importance"))
            If DateTimePicker3.Enabled Then
                ' Strikeout marks completed tasks in both lists.
                lObj.Font = New Font("Arial", 8.25, FontStyle.Strikeout, GraphicsUnit.Point, CType(0, Byte))
                vObj.Font = New Font("Arial", 8.25, FontStyle.Strikeout, GraphicsUnit.Point, CType(0, Byte))
                vObj.SubItems.Add(Format(CDate(row("DateCompleted")), "dd/MM/yyyy"))
            Else
                lObj.Font = New Font("Arial", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                vObj.Font = New Font("Arial", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                vObj.SubItems.Add("")
            End If
            notes = row("Notes").ToString
            ' Notes longer than 20 characters are cut, e.g. a 25-character note shows its first 20
            ' followed by "...".
            If notes.Length > 20 Then
                notes = notes.Substring(0, 20) & "..."
            End If
            vObj.SubItems.Add(notes)
            vObj.Tag = row("Number")
            MainFrm.getSingletonObject().ListView1.Items.Add(lObj)
            TaskFrm.getSingletonObject().ListView1.Items.Add(vObj)
            MainFrm.getSingletonObject().ListView1.Sort()
            TaskFrm.getSingletonObject().ListView1.Sort()
        Else
            ' The old number is kept to find the existing list items, since the save may change
            ' the number.
            oldNumber = row("Number")
            ' An existing row with the number is a clash only when the number is changing; keeping
            ' a task's own number is allowed.
            If row("Number") <> taskNumber And foundRow.Length > 0 Then
                MessageBox.Show("Task # '" & taskNumber & "' already exists.", "Task", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                DialogResult = DialogResult.None
                Exit Sub
            End If
            row("Number") = taskNumber
            row("Subject") = TextBox1.Text.Trim
            row("DueDate") = Format(DateTimePicker1.Value, "yyyy/MM/dd")
            row("Importance") = ComboBox2.Text
            row("Assignedto") = TextBox4.Text
            row("AssignedDate") = Format(DateTimePicker2.Value, "yyyy/MM/dd")
            row("Location") = TextBox5.Text
            If DateTimePicker3.Enabled Then
                row("DateCompleted") = Format(DateTimePicker3.Value, "yyyy/MM/dd")
            Else
                row("DateCompleted") = ""
            End If
            row("Notes") = TextBox2.Text.Trim
            SaveTask()

            ' TaskFrm items are matched on their text and MainFrm items on their tag, both set to
            ' the number when the items were created; if several match, the last one is used.
            For x = 0 To TaskFrm.getSingletonObject().ListView1.Items.Count - 1
                If (TaskFrm.getSingletonObject().ListView1.Items(x).Text = oldNumber) Then
                    vObj = TaskFrm.getSingletonObject().ListView1.Items(x)
                End If
            Next

            For x = 0 To MainFrm.getSingletonObject().ListView1.Items.Count - 1
                If (MainFrm.getSingletonObject().ListView1.Items(x).Tag = oldNumber) Then
                    lObj = MainFrm.getSingletonObject().ListView1.Items(x)
                End If
            Next

            lObj.Text = Format(CDate(row("DueDate")), "dd/MM/yyyy")
            lObj.SubItems(1).Text = row("Subject")
            lObj.Tag = row("Number")

            vObj.Text = row("Number")
            vObj.Tag = row("Number")
            vObj.SubItems(1).Text = Format(CDate(row("DueDate")), "dd/MM/yyyy")
            vObj.SubItems(2).Text = row("Subject")
            vObj.SubItems(3).Text = row("Assignedto")
            vObj.SubItems(4).Text = Format(CDate(row("AssignedDate")), "dd/MM/yyyy")
            vObj.SubItems(5).Text = row("Location")
            vObj.SubItems(6).Text = row("Importance")
            If DateTimePicker3.Enabled Then
                lObj.Font = New Font("Arial", 8.25, FontStyle.Strikeout, GraphicsUnit.Point, CType(0, Byte))
                vObj.Font = New Font("Arial", 8.25, FontStyle.Strikeout, GraphicsUnit.Point, CType(0, Byte))
                vObj.SubItems(7).Text = Format(CDate(row("DateCompleted")), "dd/MM/yyyy")
            Else
                lObj.Font = New Font("Arial", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                vObj.Font = New Font("Arial", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                vObj.SubItems(7).Text = ""
            End If
            notes = row("Notes").ToString
            If notes.Length > 20 Then
                notes = notes.Substring(0, 20) & "..."
            End If
            vObj.SubItems(8).Text = notes
            vObj.Tag = row("Number")
            MainFrm.getSingletonObject().ListView1.Sort()
            TaskFrm.getSingletonObject().ListView1.Sort()
        End If

        ' Open tasks due on or before today are drawn in red in both lists.
        If row("DueDate") <= Date.Today And row("DateCompleted") = "" Then
            lObj.ForeColor = Color.Red
            vObj.ForeColor = Color.Red
        Else
            lObj.ForeColor = SystemColors.WindowText
            vObj.ForeColor = SystemColors.WindowText
        End If
        ' Yes tells the caller and the Closing handler that the save succeeded.
        DialogResult = DialogResult.Yes
    End Sub

    ''' <summary>
    ''' Records the trimmed AssignedTo and Location texts in their lookup tables, which feed the
    ''' autocomplete in TextBoxes_KeyPress, then persists the whole task dataset and clears
    ''' ModifyFlag. Rows.Find needs each table to have a primary key on that column.
    ''' </summary>
    Private Sub SaveTask()
        Dim foundRow As DataRow, table As DataTable
        If TextBox4.Text.Trim <> "" Then
            table = TAccountList.getSingletonObject().TasksDataset.Tables("AssignedToTable")
            foundRow = table.Rows.Find(TextBox4.Text.Trim)
            If IsNothing(foundRow) Then
                foundRow = table.NewRow
                foundRow("AssignedTo") = TextBox4.Text.Trim
                table.Rows.Add(foundRow)
                ' Each lookup table is held to 500 rows by deleting its first row whenever an add
                ' pushes the count past that.
                If table.Rows.Count > 500 Then
                    table.Rows(0).Delete()
                End If
            Else
                ' A matching entry is rewritten with the text as typed now.
                foundRow("AssignedTo") = TextBox4.Text.Trim
            End If
        End If

        If TextBox5.Text.Trim <> "" Then
            table = TAccountList.getSingletonObject().TasksDataset.Tables("LocationTable")
            foundRow = table.Rows.Find(TextBox5.Text.Trim)
            If IsNothing(foundRow) Then
                foundRow = table.NewRow
                foundRow("Location") = TextBox5.Text.Trim
                table.Rows.Add(foundRow)
                If table.Rows.Count > 500 Then
                    table.Rows(0).Delete()
                End If
            Else
                foundRow("Location") = TextBox5.Text.Trim
            End If
        End If
        TAccountList.getSingletonObject().SaveTasks()
        ModifyFlag = False
    End Sub

    ''' <summary>
    ''' With unsaved edits, asks whether to save: No closes without saving, Cancel keeps the form
    ''' open, and Yes runs the full save.
    ''' </summary>
    Private Sub TaskSetupFrm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If ModifyFlag Then
            Select Case MessageBox.Show("Do you want to save your changes?", Me.Text, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                ' Mono closes the dialog even when DialogResult is back to None, so Cancel and a
                ' save that fails its checks keep the dialog open by cancelling the close.
                Case DialogResult.Cancel
                    DialogResult = DialogResult.None
                    e.Cancel = True
                Case DialogResult.Yes
                    Button1_Click(sender, e)
                    ' A save that fails its checks leaves DialogResult at None, so the close is
                    ' cancelled and the user can correct the input.
                    e.Cancel = (DialogResult = DialogResult.None)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Marks the form modified on any key in these controls and, in the AssignedTo and Location
    ''' boxes, completes the typed text inline from the matching lookup table.
    ''' </summary>
    Private Sub TextBoxes_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress, TextBox2.KeyPress, TextBox3.KeyPress, TextBox4.KeyPress, _
          TextBox5.KeyPress, DateTimePicker1.KeyPress, DateTimePicker3.KeyPress
        ModifyFlag = True

        If sender Is TextBox4 Or sender Is TextBox5 Then
            ' These characters, the control codes listed and Backspace keep the default key
            ' handling and get no completion.
            If e.KeyChar = "(" Or e.KeyChar = "&" Or e.KeyChar = "'" Or e.KeyChar = "%" Or e.KeyChar = "!" _
            Or e.KeyChar = """" Or e.KeyChar = "$" Or e.KeyChar = "#" Or Asc(e.KeyChar) = 24 Or Asc(e.KeyChar) = 3 _
            Or Asc(e.KeyChar) = 26 Or Asc(e.KeyChar) = 22 Or e.KeyChar = Chr(Keys.Back) Then
                Exit Sub
            End If
            ' The key is handled here: the text is rebuilt by replacing the current selection with
            ' the typed character, which also drops any completion tail selected by the previous
            ' key.
            e.Handled = True
            Dim findString As String, matchString As String, startPos As Integer, t As DataTable
            startPos = sender.SelectionStart
            findString = sender.Text.Remove(startPos, sender.SelectionLength)
            findString = findString.Insert(startPos, e.KeyChar)
            ' A key that would pass MaxLength is swallowed and the text stays unchanged.
            If findString.Length > sender.MaxLength Then
                Exit Sub
            End If
            sender.text = findString
            If findString.Trim = "" Then
                sender.SelectionStart = startPos + 1
            Else
                If sender Is TextBox4 Then
                    t = TAccountList.getSingletonObject().TasksDataset.Tables("AssignedToTable")
                    matchString = FindStartStringInTable(t, findString)
                Else
                    t = TAccountList.getSingletonObject().TasksDataset.Tables("LocationTable")
                    matchString = FindStartStringInTable(t, findString)
                End If
                ' A match keeps the typed part as typed and appends the rest of the match, then
                ' selects that tail so the next key overwrites it, e.g. typing Wa with Warehouse
                ' stored shows Warehouse with rehouse selected.
                If matchString <> "" Then
                    sender.Text = findString & matchString.Substring(findString.Length)
                    sender.SelectionStart = findString.Length
                    sender.SelectionLength = matchString.Length
                Else
                    sender.SelectionStart = startPos + 1
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lets only digits, Backspace and the listed control codes into the sequence box; anything
    ''' else beeps and is discarded. TextBoxes_KeyPress also runs for this box and sets ModifyFlag.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        If Asc(e.KeyChar) = 24 Or Asc(e.KeyChar) = 3 Or Asc(e.KeyChar) = 26 Or Asc(e.KeyChar) = 22 Then Exit Sub
        If Not IsNumeric(e.KeyChar) And e.KeyChar <> Chr(Keys.Back) Then
            Beep()
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The pickers count as edited when their calendar closes, and Complete when it is clicked,
    ''' since KeyPress covers typing only.
    ''' </summary>
    Private Sub ComboBoxes_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectionChangeCommitted, DateTimePicker1.CloseUp, DateTimePicker2.CloseUp, DateTimePicker3.CloseUp, CheckBox1.Click
        ModifyFlag = True
    End Sub

    ''' <summary>
    ''' Deletes the loaded task, persists the dataset and removes its items from both list views,
    ''' matching TaskFrm items by text and MainFrm items by tag; with no loaded row it only clears
    ''' ModifyFlag.
    ''' </summary>
    Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not IsNothing(row) Then
            Dim number As String = row("Number"), lObj As ListViewItem
            row.Delete()
            TAccountList.getSingletonObject().SaveTasks()
            For Each lObj In TaskFrm.getSingletonObject().ListView1.Items
                If lObj.Text = number Then
                    TaskFrm.getSingletonObject().ListView1.Items.Remove(lObj)
                End If
            Next
            For Each lObj In MainFrm.getSingletonObject().ListView1.Items
                If lObj.Tag = number Then
                    MainFrm.getSingletonObject().ListView1.Items.Remove(lObj)
                End If
            Next
        End If
        ModifyFlag = False
    End Sub

    ''' <summary>
    ''' Enabling the picker also restores its date format, and disabling it blanks the display,
    ''' which is how the save code tells whether a task is complete.
    ''' </summary>
    Private Sub CheckBox1_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckStateChanged
        If CheckBox1.Checked Then
            DateTimePicker3.Enabled = True
            DateTimePicker3.CustomFormat = "dd MMMM yyyy"
        Else
            DateTimePicker3.Enabled = False
            DateTimePicker3.CustomFormat = " "
        End If
    End Sub

    Private Sub TaskSetupFrm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' KeyPreview lets the form see F1 from any control.
        If e.KeyValue = Keys.F1 Then
            ' Opens the help file in the application folder at the task list topic.
            Help.ShowHelp(Me, SoftwarePath & "\DoMyAccountingHelp.chm", "TaskList.htm")
        End If
    End Sub

End Class
