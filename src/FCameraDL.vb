Public Class FCameraDL
End Class
