' Reports Tab as TabKeyPressed(True) and Shift+Tab as TabKeyPressed(False), then returns True so
' the button's default focus move never runs.
Namespace CustomGridView
Public Class MyButton
    Inherits System.Windows.Forms.Button
    Public Event TabKeyPressed(ByVal forward As Boolean)

    Public Sub New()
    End Sub

    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If keyData = Keys.Tab Then
            RaiseEvent TabKeyPressed(True)
            Return True
        ElseIf keyData = (Keys.Tab Or Keys.Shift) Then
            RaiseEvent TabKeyPressed(False)
            Return True
        End If
        Return MyBase.ProcessDialogKey(keyData)
    End Function

End Class
End Namespace
