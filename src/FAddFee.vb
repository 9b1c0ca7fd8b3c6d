Public Class FAddFee
End Class
