Public Class FAddrCity
End Class
