Public Class FVehicleHistory
End Class
