Public Class FComment
End Class
