Public Class FTicketPrompt
End Class
