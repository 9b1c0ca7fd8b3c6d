Public Class FCount
End Class
