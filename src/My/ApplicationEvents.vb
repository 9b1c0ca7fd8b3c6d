Namespace My
    Partial Friend Class MyApplication
        ''' <summary>
        ''' The device's files end their lines in CR LF, as Windows CE writes them, and their fixed
        ''' records count both bytes. Mono on Linux would end WriteLine with LF alone.
        ''' </summary>
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            UseDeviceLineEnds()
        End Sub

        Friend Shared Sub UseDeviceLineEnds()
            GetType(Environment).GetField("nl", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).SetValue(Nothing, vbCrLf)
        End Sub
    End Class
End Namespace
