Public Class FCamera
End Class
