Namespace CustomGridView
Partial Public Class MyTextBox

    Private components As System.ComponentModel.IContainer

End Class
End Namespace
