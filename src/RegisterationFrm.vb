''' <summary>
''' Register keeps the dialog open until SNClass accepts the CD key; then name, company and key
''' are written under MyRegistry.conRegName, where IsRegistered reads the key back.
''' </summary>
Public Class RegisterationFrm

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If SNClass.VerifyKey(MyRegistry.conKeyName, TextBox3.Text.Trim) Then
            MyRegistry.WriteRegistry(Microsoft.Win32.Registry.ClassesRoot, MyRegistry.conRegName, MyRegistry.conName, TextBox1.Text.Trim)
            MyRegistry.WriteRegistry(Microsoft.Win32.Registry.ClassesRoot, MyRegistry.conRegName, MyRegistry.conCompany, TextBox2.Text.Trim)
            MyRegistry.WriteRegistry(Microsoft.Win32.Registry.ClassesRoot, MyRegistry.conRegName, MyRegistry.conProductCode, TextBox3.Text.Trim)
            Me.DialogResult = DialogResult.OK
        Else
            MessageBox.Show("The CD key is not valid.", "Registration", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

End Class
