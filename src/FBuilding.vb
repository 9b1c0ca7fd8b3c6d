Public Class FBuilding
End Class
