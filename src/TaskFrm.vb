Public Class TaskFrm

    Private Shared s As TaskFrm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        InitializeForm()
        ' MainFrm fills the list of the instance it creates, and TaskSetupFrm updates the list
        ' through getSingletonObject, so both must reach this same form.
        s = Me
    End Sub

    Friend Shared Function getSingletonObject() As TaskFrm
        If IsNothing(s) Then
            s = New TaskFrm
            Return s
        Else
            Return s
        End If
    End Function

    ''' <summary>
    ''' Recorded on closing, and only while the window is Normal.
    ''' </summary>
    Public LastLocation As Point
    Public LastSize As Size

    Private Sub InitializeForm()
        ' "T" makes the list's context menu edit and delete tasks through this form.
        ListView1.ParentWindowType = "T"
        ListView1.Columns.Add("Number", -1, HorizontalAlignment.Left)
        ListView1.Columns.Add("Due Date", -1, HorizontalAlignment.Left)
        ListView1.Columns.Add("Subject", -1, HorizontalAlignment.Left)
        ListView1.Columns.Add("Assigned To", -1, HorizontalAlignment.Left)
        ListView1.Columns.Add("Assigned Date", -1, HorizontalAlignment.Left)
        ListView1.Columns.Add("Location", -1, HorizontalAlignment.Left)
        ListView1.Columns.Add("Importance", -1, HorizontalAlignment.Left)
        ListView1.Columns.Add("Date Completed", -1, HorizontalAlignment.Left)
        ListView1.Columns.Add("Notes", -1, HorizontalAlignment.Left)
    End Sub

    ''' <summary>
    ''' Opens the selected task for editing. The "Create new..." row, tagged "N", opens an empty
    ''' task instead; every other row's Tag is its task Number.
    ''' </summary>
    Public Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        If ListView1.SelectedItems.Count > 0 Then
            Dim setupForm As TaskSetupFrm = New TaskSetupFrm()
            If CStr(ListView1.SelectedItems(0).Tag) <> "N" Then
                setupForm.ModifyTask(CStr(ListView1.SelectedItems(0).Tag))
            End If
            setupForm.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Closing is always cancelled and the form is only hidden, so the same instance is shown again
    ''' later. When the main window is the one closing, its Close is called again after this form
    ''' is out of the way.
    ''' </summary>
    Private Sub TaskFrm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Me.WindowState = FormWindowState.Normal Then
            LastLocation = Me.Location
            LastSize = Me.Size
        End If
        Me.Visible = False
        Me.DialogResult = DialogResult.None
        e.Cancel = True
        If MainFrm.getSingletonObject().MainFrmCloseEvent Then
            MainFrm.getSingletonObject.Close()
        End If
    End Sub

End Class
