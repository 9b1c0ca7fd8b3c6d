Public Class FShowTime
End Class
