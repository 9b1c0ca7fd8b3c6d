Public Class FLAMTAPermit
End Class
