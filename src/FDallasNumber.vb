Public Class FDallasNumber
End Class
