Public Class FTimeDay
End Class
