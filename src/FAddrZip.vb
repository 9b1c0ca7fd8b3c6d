Public Class FAddrZip
End Class
