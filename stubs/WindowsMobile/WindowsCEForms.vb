' Stand-in for the handheld's Microsoft.WindowsCE.Forms assembly: the screen orientation that the
' screens read to decide whether to hide the soft keyboard. Angle0 unless something sets it.
Namespace Microsoft.WindowsCE.Forms
    Public Enum ScreenOrientation
        Angle0 = 0
        Angle90 = 90
        Angle180 = 180
        Angle270 = 270
    End Enum

    Public NotInheritable Class SystemSettings
        Public Shared Property ScreenOrientation As ScreenOrientation = ScreenOrientation.Angle0
    End Class
End Namespace
