Public Class FIPAddress
End Class
