Public Class AboutFrm

End Class
