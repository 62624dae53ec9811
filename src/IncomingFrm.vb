Public Class IncomingFrm

    Private Shared s As IncomingFrm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        AccountList = New TAccountList
        transDB = New AccessDB
        ObjectType = "I"
        'visibility for incoming frm
        InitializeForm()
        ' Every construction replaces the shared instance, so a form created directly with New
        ' becomes the one getSingletonObject returns.
        s = Me
    End Sub

    Friend Shared Function getSingletonObject() As IncomingFrm
        'if there is no instance create the single instance of incoming frm
        If IsNothing(s) Then
            s = New IncomingFrm
            Return s
        Else
            'else return the only instance
            Return s
        End If

    End Function

End Class
