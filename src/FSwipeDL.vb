Public Class FSwipeDL
End Class
