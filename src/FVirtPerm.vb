Public Class FVirtPerm
End Class
