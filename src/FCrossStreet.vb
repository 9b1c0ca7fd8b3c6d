Public Class FCrossStreet
End Class
