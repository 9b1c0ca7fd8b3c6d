Public Class FPrintForm
End Class
