Public Class FParkByPhone
End Class
