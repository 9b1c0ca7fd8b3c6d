Public Class FSelFunc
End Class
