Public Class FComment1
End Class
