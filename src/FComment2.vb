Public Class FComment2
End Class
