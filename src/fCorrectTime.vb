Public Class fCorrectTime
End Class
