Namespace CustomGridView
Partial Public Class MyCheckBox

    Private components As System.ComponentModel.IContainer

End Class
End Namespace
