Public Class FSignature
End Class
