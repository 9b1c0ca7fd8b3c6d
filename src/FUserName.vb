Public Class FUserName
End Class
