Namespace CustomGridView
Partial Public Class MyDateTimePicker

    Private components As System.ComponentModel.IContainer

End Class
End Namespace
