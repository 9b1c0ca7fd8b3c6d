Public Class FPassword
End Class
