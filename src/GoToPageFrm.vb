''' <summary>
''' Asks for an entry number. OK closes with DialogResult.OK and the caller reads TextBox1.
''' </summary>
Public Class GoToPageFrm

End Class
