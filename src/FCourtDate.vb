Public Class FCourtDate
End Class
