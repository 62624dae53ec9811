Namespace CustomGridView
Public Class MyCheckBox
    Inherits System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Raised in place of normal tab navigation; forward is True for Tab and False for Shift+Tab.
    ''' </summary>
    Public Event TabKeyPressed(ByVal forward As Boolean)

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Runs before the form moves focus, so a handler of TabKeyPressed can choose where focus goes.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If keyData = Keys.Tab Then
            RaiseEvent TabKeyPressed(True)
            ' Returning True marks the key handled, which stops the default focus move.
            Return True
        ElseIf keyData = (Keys.Tab Or Keys.Shift) Then
            RaiseEvent TabKeyPressed(False)
            Return True
        End If
        ' Unhandled keys keep default check box behaviour.
        Return MyBase.ProcessDialogKey(keyData)
    End Function

End Class
End Namespace
