' Raises TabKeyPressed with forward True for Tab and False for Shift+Tab, and returns True so the
' text box does not move focus itself.
Namespace CustomGridView
Public Class MyTextBox
    Inherits System.Windows.Forms.TextBox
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
        ' Keys other than the two exact Tab combinations get the text box's normal dialog-key
        ' handling.
        Return MyBase.ProcessDialogKey(keyData)
    End Function

End Class
End Namespace
