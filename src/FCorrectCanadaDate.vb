Public Class FCorrectCanadaDate
End Class
