Public Class FHBoxDownload
End Class
