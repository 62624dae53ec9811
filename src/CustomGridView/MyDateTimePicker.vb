' Turns Tab and Shift+Tab into a TabKeyPressed event whose forward flag tells the direction, and
' marks both handled so the picker does not move focus itself.
Namespace CustomGridView
Public Class MyDateTimePicker
    Inherits System.Windows.Forms.DateTimePicker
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
        ' Any other key, including a Tab with other modifiers, keeps its standard picker handling.
        Return MyBase.ProcessDialogKey(keyData)
    End Function

End Class
End Namespace
