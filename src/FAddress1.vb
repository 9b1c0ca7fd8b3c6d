Public Class FAddress1
End Class
