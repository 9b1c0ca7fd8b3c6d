Public Class FCameraPlate
End Class
