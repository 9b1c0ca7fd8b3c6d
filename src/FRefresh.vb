Public Class FRefresh
End Class
