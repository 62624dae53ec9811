''' <summary>
''' The caller writes the message into Label1 and reads RadioButton1 afterwards: checked means keep
''' reminding, the other option stops the reminders.
''' </summary>
Public Class TaskReminderFrm

    Public Sub New(ByVal taskNumber As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The task is named by the caller in Label1, so taskNumber is not needed here.
    End Sub

End Class
