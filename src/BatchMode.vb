Public Class BatchMode

End Class
