Public Class OutgoingFrm

    Private Shared s As OutgoingFrm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        AccountList = New TAccountList
        transDB = New AccessDB
        ObjectType = "O"
        'visibility for outgoing frm
        InitializeForm()
        Button4.Text = "Print Receipt"
        ' Every construction replaces the shared instance, so a form created directly with New
        ' becomes the one getSingletonObject returns.
        s = Me
    End Sub

    Friend Shared Function getSingletonObject() As OutgoingFrm
        'if there is no instance create the single instance of outgoing frm
        If IsNothing(s) Then
            s = New OutgoingFrm
            Return s
        Else
            'else return the only instance
            Return s
        End If

    End Function

End Class
