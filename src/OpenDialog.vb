Public Class OpenDialog

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        InitializeChildren()

    End Sub

    'Utility Funcitons
    Private Sub InitializeChildren()
        RadioButton1.Checked = True
    End Sub


    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Ends the whole process with exit code 1, so the caller never receives the dialog's
        ' Cancel result.
        System.Environment.Exit(1)
    End Sub

    Private Sub OpenDialog_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' F1 reaches this handler even while a child control has focus, because KeyPreview is set
        ' on the form.
        If e.KeyValue = Keys.F1 Then
            Help.ShowHelp(Me, SoftwarePath & "\DoMyAccountingHelp.chm", HelpNavigator.TableOfContents)
        End If
    End Sub

End Class
