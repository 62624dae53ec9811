' Stands in for the licence-key check (the serial-number library): it refuses every key, so the
' program stays unregistered and its trial stays in force.
Public Class SNClass

    Public Shared Function VerifyKey(ByVal keyName As String, ByVal key As String) As Boolean
        Return False
    End Function

End Class
