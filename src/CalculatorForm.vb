Public Class CalculatorForm

    Dim Status As Integer
    Dim result As Double           ' holds a temporary result
    ''' <summary>
    ''' An empty value means no operation is pending. The operator branches rely on this to tell a
    ''' fresh block from a running chain.
    ''' </summary>
    Dim LastOperator As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        InitializeForm()

    End Sub

    ''' <summary>
    ''' The shared empty ContextMenu replaces the default Cut/Copy/Paste menu on both boxes. result
    ''' is then seeded from the designer's initial text "0" by implicit conversion.
    ''' </summary>
    Private Sub InitializeForm()
        ' Sets up the form and the controls on it

        ' Disable the Windows context menu 
        Dim menu As New ContextMenu
        TextBox1.ContextMenu = menu
        TextBox2.ContextMenu = menu

        ' Read the current numeric result in the numeric control
        result = TextBox1.Text

    End Sub

    ''' <summary>
    ''' Handles every key typed into the entry box. LastOperator holds the pending operation ("+",
    ''' "-", "*", "/", or "" for none), and result holds the running total it applies to.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim newValue As Double
        Dim w As Integer
        If e.KeyChar = ChrW(Keys.Escape) Then
            ' handle the ESC key
            e.Handled = True
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
            Exit Sub

        ElseIf Asc(e.KeyChar) = 24 Or Asc(e.KeyChar) = 3 Or Asc(e.KeyChar) = 26 Then
            Exit Sub

            ' disable this calculator for paste operation
        ElseIf Asc(e.KeyChar) = 22 Then
            ' The empty ContextMenu set in InitializeForm blocks paste by mouse, so typed
            ' characters reach the text only through the filter at the end of this handler.
            e.Handled = True
            Exit Sub

            ' handle the math operator keys
        ElseIf (e.KeyChar = "=" Or e.KeyChar = ChrW(Keys.Enter)) And TextBox1.Text <> "" Then
            If LastOperator = "+" Then
                newValue = result + CDbl(TextBox1.Text)
            ElseIf LastOperator = "-" Then
                newValue = result - CDbl(TextBox1.Text)
            ElseIf LastOperator = "*" Then
                newValue = result * CDbl(TextBox1.Text)
            ElseIf LastOperator = "/" Then
                ' Dividing a nonzero value by zero gives an infinite Double rather than an
                ' exception, and the range check below then shows the warning.
                newValue = result / CDbl(TextBox1.Text)
            End If
            ' With no pending operator, newValue keeps its default of 0 and passes this check, and the
            ' tape update below is skipped.
            If newValue >= 10000000000.0# Or newValue <= -10000000000.0# Then
                ' result out of range
                MessageBox.Show("The result is out of range!", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' this statement handles the problem of out of range result.
                TextBox1.SelectAll()
                ' Leaving result, LastOperator and the tape untouched lets the user retype the
                ' selected operand and press the key again.
                e.Handled = True
                Exit Sub
            End If

            If LastOperator <> "" Then
                ' the previous operator key has been pressed

                ' Here is the beginning of the new conversion program code
                w = 2 * Len(TextBox1.Text)
                ' Gives the padding width of the operand: each digit counts 2, and "-" and "."
                ' count 1 each. For example, "12" gives 4, "-12" and "1.5" give 5, and "-1.5"
                ' gives 6. That many trailing spaces are cut from the operator line, and the
                ' operand is written there.
                If TextBox1.Text.StartsWith("-") And TextBox1.Text.IndexOf(".") < 0 Or Not TextBox1.Text.StartsWith("-") And TextBox1.Text.IndexOf(".") >= 0 Then
                    w = 2 * Len(TextBox1.Text) - 1
                ElseIf TextBox1.Text.StartsWith("-") And TextBox1.Text.IndexOf(".") >= 0 Then
                    w = 2 * Len(TextBox1.Text) - 2
                End If
                ' End of the new conversion program code

                ' display both the operand and the result of the operation
                TextBox2.Text = TextBox2.Text.Substring(0, TextBox2.Text.Length - w) & TextBox1.Text & vbCrLf & "_____________________" & vbCrLf & newValue & vbCrLf
                ' display the result in the numeric control
                TextBox1.Text = newValue
                ' select the current number in the numeric control so that it's easily overwritable
                TextBox1.SelectAll()
            End If

            ' After "=" the chain is closed. A following operator key sees a non-empty tape with
            ' no LastOperator, and it starts a new block from the number now in the box.
            result = 0
            e.Handled = True
            ' after an equal sign turn off the LastOperator
            ' so that you can proceed to a new operation
            LastOperator = ""
            ' position the cursor at the end of the xtbox2 multiline control
            TextBox2.SelectionStart = TextBox2.Text.Length
            ' scroll to caret
            TextBox2.ScrollToCaret()
            ' Only Enter closes the form with OK. "=" keeps it open for further work.
            If e.KeyChar = ChrW(Keys.Enter) Then
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                newValue = CDbl(TextBox1.Text)
                ' Nonzero results under 0.0001 in magnitude are returned as 0. This also keeps
                ' exponent text such as 1E-05 out of the box.
                If (newValue < 0.0001 And newValue > 0) Or (newValue > -0.0001 And newValue < 0) Then
                    TextBox1.Text = CStr(0)
                End If
                Me.Close()
            End If

        ElseIf e.KeyChar = "/" And TextBox1.Text <> "" Then
            ' shows the current result and updates results

            ' define the calculation results according to the LastOperator
            If TextBox2.Text = "" Then
                newValue = CDbl(TextBox1.Text)
                If newValue >= 10000000000.0# Or newValue <= -10000000000.0# Then
                    ' result out of range
                    MessageBox.Show("The result is out of range!", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    ' this statement handles the problem of out of range result.
                    TextBox1.SelectAll()
                    e.Handled = True
                    Exit Sub
                End If
                result = CDbl(TextBox1.Text)
                ' Each operator line is padded with 40 spaces, which a later operand replaces from
                ' the right.
                TextBox2.Text = TextBox2.Text & TextBox1.Text & vbCrLf & "/" & Space(40)

            Else
                ' This is the same evaluation as for "=": the pending operation is applied before
                ' the new operator replaces it.
                If LastOperator = "+" Then
                    newValue = result + CDbl(TextBox1.Text)
                ElseIf LastOperator = "-" Then
                    newValue = result - CDbl(TextBox1.Text)
                ElseIf LastOperator = "*" Then
                    newValue = result * CDbl(TextBox1.Text)
                ElseIf LastOperator = "/" Then
                    newValue = result / CDbl(TextBox1.Text)
                End If
                If newValue >= 10000000000.0# Or newValue <= -10000000000.0# Then
                    ' result out of range
                    MessageBox.Show("The result is out of range!", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    ' this statement handles the problem of out of range result.
                    TextBox1.SelectAll()
                    e.Handled = True
                    Exit Sub
                End If

                If LastOperator <> "" Then

                    ' result must take the new total before TextBox1 is cleared below, because the
                    ' next operand is applied to it.
                    result = newValue

                    ' Here is the beginning of the new conversion program code
                    w = 2 * Len(TextBox1.Text)
                    If TextBox1.Text.StartsWith("-") And TextBox1.Text.IndexOf(".") < 0 Or Not TextBox1.Text.StartsWith("-") And TextBox1.Text.IndexOf(".") >= 0 Then
                        w = 2 * Len(TextBox1.Text) - 1
                    ElseIf TextBox1.Text.StartsWith("-") And TextBox1.Text.IndexOf(".") >= 0 Then
                        w = 2 * Len(TextBox1.Text) - 2
                    End If
                    ' End of the new conversion program code

                    ' display both the operand and the operator
                    TextBox2.Text = TextBox2.Text.Substring(0, TextBox2.Text.Length - w) & TextBox1.Text & vbCrLf & "/" & Space(40)
                Else
                    TextBox2.Text = TextBox2.Text & vbCrLf & TextBox1.Text & vbCrLf & "/" & Space(40)
                    result = CDbl(TextBox1.Text)
                End If
            End If

            ' reset the variable that holds the last carryied operation
            LastOperator = "/"
            ' erase the value in the numeric control
            TextBox1.Text = ""
            ' Clearing the box makes the next digit start a new operand instead of extending the
            ' previous one.
            e.Handled = True
            TextBox2.SelectionStart = TextBox2.Text.Length    ' position cursor at end of textbox2 multiline control
            TextBox2.ScrollToCaret()    ' scroll to caret

        ElseIf e.KeyChar = "*" And TextBox1.Text <> "" Then
            ' shows the current result and updates results

            ' define the operator key press
            If TextBox2.Text = "" Then
                ' The "*" branch repeats the "/" branch step for step, with only the operator
                ' symbol changed.
                newValue = CDbl(TextBox1.Text)
                If newValue >= 10000000000.0# Or newValue <= -10000000000.0# Then
                    ' result out of range
                    MessageBox.Show("The result is out of range!", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    ' this statement handles the problem of out of range result.
                    TextBox1.SelectAll()
                    e.Handled = True
                    Exit Sub
                End If
                result = CDbl(TextBox1.Text)
                TextBox2.Text = TextBox2.Text & TextBox1.Text & vbCrLf & "*" & Space(40)

            Else
                If LastOperator = "+" Then
                    newValue = result + CDbl(TextBox1.Text)
                ElseIf LastOperator = "-" Then
                    newValue = result - CDbl(TextBox1.Text)
                ElseIf LastOperator = "*" Then
                    newValue = result * CDbl(TextBox1.Text)
                ElseIf LastOperator = "/" Then
                    newValue = result / CDbl(TextBox1.Text)
                End If
                If newValue >= 10000000000.0# Or newValue <= -10000000000.0# Then
                    ' result out of range
                    MessageBox.Show("The result is out of range!", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    ' this statement handles the problem of out of range result.
                    TextBox1.SelectAll()
                    e.Handled = True
                    Exit Sub
                End If

                If LastOperator <> "" Then

                    result = newValue

                    ' Here is the beginning of the new conversion program code
                    w = 2 * Len(TextBox1.Text)
                    If TextBox1.Text.StartsWith("-") And TextBox1.Text.IndexOf(".") < 0 Or Not TextBox1.Text.StartsWith("-") And TextBox1.Text.IndexOf(".") >= 0 Then
                        w = 2 * Len(TextBox1.Text) - 1
                    ElseIf TextBox1.Text.StartsWith("-") And TextBox1.Text.IndexOf(".") >= 0 Then
                        w = 2 * Len(TextBox1.Text) - 2
                    End If
                    ' End of the new conversion program code

                    ' display both the operand and the operator
                    TextBox2.Text = TextBox2.Text.Substring(0, TextBox2.Text.Length - w) & TextBox1.Text & vbCrLf & "*" & Space(40)
                Else
                    TextBox2.Text = TextBox2.Text & vbCrLf & TextBox1.Text & vbCrLf & "*" & Space(40)
                    result = CDbl(TextBox1.Text)
                End If
            End If

            ' reset the variable that holds the last carryied operation
            LastOperator = "*"
            ' erase the value in the numeric control
            TextBox1.Text = ""
            e.Handled = True
            TextBox2.SelectionStart = TextBox2.Text.Length    ' position cursor at end of textbox2 multiline control
            TextBox2.ScrollToCaret()    ' scroll to caret

        ElseIf e.KeyChar = "+" And TextBox1.Text <> "" Then
            ' shows the current result and updates results

            ' define the operator key press
            If TextBox2.Text = "" Then
                ' The "+" branch repeats the "/" branch, with only the operator symbol changed.
                newValue = CDbl(TextBox1.Text)
                If newValue >= 10000000000.0# Or newValue <= -10000000000.0# Then
                    ' result out of range
                    MessageBox.Show("The result is out of range!", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    ' this statement handles the problem of out of range result.
                    TextBox1.SelectAll()
                    e.Handled = True
                    Exit Sub
                End If
                result = CDbl(TextBox1.Text)
                TextBox2.Text = TextBox2.Text & TextBox1.Text & vbCrLf & "+" & Space(40)

            Else
                If LastOperator = "+" Then
                    newValue = result + CDbl(TextBox1.Text)
                ElseIf LastOperator = "-" Then
                    newValue = result - CDbl(TextBox1.Text)
                ElseIf LastOperator = "*" Then
                    newValue = result * CDbl(TextBox1.Text)
                ElseIf LastOperator = "/" Then
                    newValue = result / CDbl(TextBox1.Text)
                End If
                If newValue >= 10000000000.0# Or newValue <= -10000000000.0# Then
                    ' result out of range
                    MessageBox.Show("The result is out of range!", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    ' this statement handles the problem of out of range result.
                    TextBox1.SelectAll()
                    e.Handled = True
                    Exit Sub
                End If

                If LastOperator <> "" Then

                    result = newValue

                    ' Here is the beginning of the new conversion program code
                    w = 2 * Len(TextBox1.Text)
                    If TextBox1.Text.StartsWith("-") And TextBox1.Text.IndexOf(".") < 0 Or Not TextBox1.Text.StartsWith("-") And TextBox1.Text.IndexOf(".") >= 0 Then
                        w = 2 * Len(TextBox1.Text) - 1
                    ElseIf TextBox1.Text.StartsWith("-") And TextBox1.Text.IndexOf(".") >= 0 Then
                        w = 2 * Len(TextBox1.Text) - 2
                    End If
                    ' End of the new conversion program code

                    ' display both the operand and the operator
                    TextBox2.Text = TextBox2.Text.Substring(0, TextBox2.Text.Length - w) & TextBox1.Text & vbCrLf & "+" & Space(40)
                Else
                    TextBox2.Text = TextBox2.Text & vbCrLf & TextBox1.Text & vbCrLf & "+" & Space(40)
                    result = CDbl(TextBox1.Text)
                End If
            End If

            ' reset the variable that holds the last carryied operation
            LastOperator = "+"
            ' erase the value in the numeric control
            TextBox1.Text = ""
            e.Handled = True
            TextBox2.SelectionStart = TextBox2.Text.Length    ' position cursor at end of textbox2 multiline control
            TextBox2.ScrollToCaret()    ' scroll to caret
        ElseIf e.KeyChar = "-" And TextBox1.Text <> "" And TextBox1.Text <> "-" Then
            ' shows the current result and updates results

            ' define the operator key press
            If TextBox2.Text = "" Then
                newValue = CDbl(TextBox1.Text)
                If newValue >= 10000000000.0# Or newValue <= -10000000000.0# Then
                    ' result out of range
                    MessageBox.Show("The result is out of range!", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    ' this statement handles the problem of out of range result.
                    TextBox1.SelectAll()
                    e.Handled = True
                    Exit Sub
                End If
                result = CDbl(TextBox1.Text)
                TextBox2.Text = TextBox2.Text & TextBox1.Text & vbCrLf & "-" & Space(40)

            Else
                If LastOperator = "+" Then
                    newValue = result + CDbl(TextBox1.Text)
                ElseIf LastOperator = "-" Then
                    newValue = result - CDbl(TextBox1.Text)
                ElseIf LastOperator = "*" Then
                    newValue = result * CDbl(TextBox1.Text)
                ElseIf LastOperator = "/" Then
                    newValue = result / CDbl(TextBox1.Text)
                End If
                If newValue >= 10000000000.0# Or newValue <= -10000000000.0# Then
                    ' result out of range
                    MessageBox.Show("The result is out of range!", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    ' this statement handles the problem of out of range result.
                    TextBox1.SelectAll()
                    e.Handled = True
                    Exit Sub
                End If

                If LastOperator <> "" Then

                    result = newValue

                    ' Here is the beginning of the new conversion program code
                    w = 2 * Len(TextBox1.Text)
                    If TextBox1.Text.StartsWith("-") And TextBox1.Text.IndexOf(".") < 0 Or Not TextBox1.Text.StartsWith("-") And TextBox1.Text.IndexOf(".") >= 0 Then
                        w = 2 * Len(TextBox1.Text) - 1
                    ElseIf TextBox1.Text.StartsWith("-") And TextBox1.Text.IndexOf(".") >= 0 Then
                        w = 2 * Len(TextBox1.Text) - 2
                    End If
                    ' End of the new conversion program code

                    ' display both the operand and the operator
                    TextBox2.Text = TextBox2.Text.Substring(0, TextBox2.Text.Length - w) & TextBox1.Text & vbCrLf & "-" & Space(40)
                Else
                    TextBox2.Text = TextBox2.Text & vbCrLf & TextBox1.Text & vbCrLf & "-" & Space(40)
                    result = CDbl(TextBox1.Text)
                End If
            End If

            ' reset the variable that holds the last carryied operation
            LastOperator = "-"
            ' erase the value in the numeric control
            TextBox1.Text = ""
            e.Handled = True
            TextBox2.SelectionStart = TextBox2.Text.Length    ' position cursor at end of textbox2 multiline control
            TextBox2.ScrollToCaret()    ' scroll to caret

            ' handle the normal numeric key
        Else
            e.Handled = False
            ' this code prevents entering invalid characters an emitting a beep
            If (Not IsNumeric(e.KeyChar) And (e.KeyChar <> ".") And e.KeyChar <> "-" And Asc(e.KeyChar) <> 8) Or (e.KeyChar = "." And sender.text.indexof(".") >= 0) Or (e.KeyChar = "-" And (sender.text.indexof("-") = 0 Or sender.SelectionStart <> 0)) Then
                Beep()
                e.Handled = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Sends focus back to the entry box, so all keys keep going through TextBox1_KeyPress while
    ''' the read-only tape still scrolls.
    ''' </summary>
    Private Sub TextBox2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.GotFocus
        TextBox1.Focus()
    End Sub

    Private Sub CalculatorForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' KeyPreview is True, so F1 reaches the form even while TextBox1 has focus.
        If e.KeyValue = Keys.F1 Then Help.ShowHelp(Me, SharedFunctions.SoftwarePath & "\DoMyAccountingHelp.chm", "HowTos.htm")
    End Sub

End Class
