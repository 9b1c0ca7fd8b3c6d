Namespace My
    Partial Friend Class MyApplication
        ''' <summary>
        ''' The device's files end their lines in CR LF, as Windows CE writes them, and their fixed
        ''' records count both bytes. Mono on Linux would end WriteLine with LF alone.
        ''' </summary>
        Friend Shared Sub UseDeviceLineEnds()
            Dim hidden As Reflection.BindingFlags = Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic
            GetType(Environment).GetField("nl", hidden).SetValue(Nothing, vbCrLf)
            ' Writers take their line end from this copy, made when the first one was created.
            GetType(IO.TextWriter).GetField("s_coreNewLine", hidden).SetValue(Nothing, vbCrLf.ToCharArray())
        End Sub
    End Class
End Namespace
