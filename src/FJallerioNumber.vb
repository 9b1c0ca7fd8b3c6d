Public Class FJallerioNumber
End Class
