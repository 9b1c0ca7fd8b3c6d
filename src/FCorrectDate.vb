Public Class FCorrectDate
End Class
