Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's windows on one thread with a message loop, as the program's own Sub Main
''' would, and answers the modal dialogs it opens while a test runs: a dialog gets the next answer
''' queued with Expect; a message box gets the next reply queued with Reply, or else No to
''' "Do you want to save your changes?" and its first button to any other, and its text is kept in
''' Messages.
''' </summary>
Public Module Ui
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly Answers As New Queue(Of KeyValuePair(Of Type, Action(Of Form)))
    Private ReadOnly Replies As New Queue(Of DialogResult)
    Private ReadOnly Handled As New List(Of Form)
    Private ReadOnly Unexpected As New List(Of String)
    Private Host As Control

    Public Sub Expect(Of T As Form)(ByVal answer As Action(Of T))
        Answers.Enqueue(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f) answer(CType(f, T))))
    End Sub

    Public Sub Reply(ByVal ParamArray results() As DialogResult)
        For Each r As DialogResult In results
            Replies.Enqueue(r)
        Next
    End Sub

    ''' <summary>
    ''' Runs body on the program's thread. A failure there, an unexpected dialog or an unused answer
    ''' fails the test.
    ''' </summary>
    Public Sub Run(ByVal body As Action)
        If Host Is Nothing Then Start()
        Dim failure As Exception = Nothing
        Dim done = Host.BeginInvoke(New MethodInvoker(Sub()
                                                          Try
                                                              body()
                                                          Catch ex As Exception
                                                              failure = ex
                                                          End Try
                                                      End Sub))
        Dim returned As Boolean = done.AsyncWaitHandle.WaitOne(180000)
        Dim unanswered As String = String.Join(", ", Unexpected) & String.Join(", ", Answers.Select(Function(a) a.Key.Name))
        Unexpected.Clear() : Answers.Clear() : Replies.Clear()
        If Not returned Then Throw New TimeoutException("The program did not return.")
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
        If unanswered <> "" Then Throw New Xunit.Sdk.XunitException("Dialogs not answered as expected: " & unanswered)
    End Sub

    Private Sub Start()
        Dim ready As New ManualResetEvent(False)
        Dim thread As New Thread(Sub()
                                     Host = New Control()
                                     Host.CreateControl()
                                     Dim clock As New Windows.Forms.Timer With {.Interval = 100}
                                     AddHandler clock.Tick, AddressOf Answer
                                     clock.Start()
                                     ready.Set()
                                     Application.Run()
                                 End Sub)
        thread.SetApartmentState(ApartmentState.STA)
        thread.IsBackground = True
        thread.Start()
        ready.WaitOne()
    End Sub

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        Dim dialog As Form = Nothing
        ' Mono shows one file dialog form again and again.
        Handled.RemoveAll(Function(f) Not f.Visible)
        For Each f As Form In Application.OpenForms
            If f.Modal AndAlso f.Visible AndAlso Not Handled.Contains(f) Then dialog = f
        Next
        If dialog Is Nothing Then Return
        Handled.Add(dialog)
        Dim textField As FieldInfo = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If textField IsNot Nothing Then
            Messages.Add(CStr(textField.GetValue(dialog)))
            If Replies.Count > 0 Then
                dialog.DialogResult = Replies.Dequeue()
            ElseIf Messages.Last() = "Do you want to save your changes?" Then
                dialog.DialogResult = DialogResult.No
            Else
                CType(dialog.GetType().GetField("buttons", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog), Button())(0).PerformClick()
            End If
        ElseIf Answers.Count > 0 AndAlso Answers.Peek().Key Is dialog.GetType() Then
            ' Posted, so that this tick ends and dialogs the answer opens are answered in turn.
            Dim answer As Action(Of Form) = Answers.Dequeue().Value
            dialog.BeginInvoke(New MethodInvoker(Sub() answer(dialog)))
        Else
            Unexpected.Add(dialog.GetType().Name)
            dialog.DialogResult = DialogResult.Cancel
        End If
    End Sub
End Module
