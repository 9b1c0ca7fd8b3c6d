Public Class FOfficer
End Class
