Public Class FSticker
End Class
