Public Class FComment3
End Class
