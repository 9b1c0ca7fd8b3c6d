Public Class FAddrState
End Class
