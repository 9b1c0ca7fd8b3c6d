Public Class FShowDate
End Class
