''' <summary>
''' On load, registered users get the register button and message label hidden, while unregistered
''' users see the trial days left if MyRegistry reports between 1 and 30.
''' </summary>
Public Class WelcomeFrm

    Private Sub frmWelcome_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If MyRegistry.IsRegistered Then
            'registered
            Me.BtnREG.Visible = False
            Me.lblMSG.Visible = False
        Else
            'not registered
            Dim dayss As Integer = MyRegistry.GetTrialDaysLeft
            ' Outside 1 to 30, such as 0 or 31, the label keeps its existing text.
            If dayss >= 1 And dayss <= 30 Then
                Me.lblMSG.Text = "You have not registered yet! You have " & dayss.ToString & " days trial left."
            End If
        End If
    End Sub

End Class
