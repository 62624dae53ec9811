Namespace CustomGridView
Partial Public Class MyButton

    Private components As System.ComponentModel.IContainer

End Class
End Namespace
