Public Class FAddress2
End Class
