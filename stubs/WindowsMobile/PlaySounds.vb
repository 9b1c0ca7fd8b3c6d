' Stand-in for the handheld's PlaySounds library: there is no speaker here, so Play writes
' "sound: file" to standard error.
Namespace PlaySounds
    Public Class Sound
        Private ReadOnly soundFile As String

        Public Sub New(ByVal fileName As String)
            soundFile = fileName
        End Sub

        Public Sub Play()
            System.Console.Error.WriteLine("sound: " & soundFile)
        End Sub
    End Class
End Namespace
