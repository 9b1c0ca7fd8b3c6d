''' <summary>
''' Switches the Bluetooth radio to connectable mode through BthUtil, but only after the current
''' mode has been read successfully.
''' </summary>
Module TurnOnBlueTooth
#Region " BLUETOOTH API EXPOSED SIGNIFICANT DLL FUNCTIONS "

    'Bluetooth variables
    Public Enum RadioMode
        RadioOff = 0
        Connectable = 1
        Discoverable = 2
    End Enum

    Public Declare Function BthGetMode Lib "BthUtil.dll" (ByRef dwMode As RadioMode) As Integer
    Public Declare Function BthSetMode Lib "BthUtil.dll" (ByVal dwMode As RadioMode) As Integer


    Public Sub ForceOnBlueTooth()
        Dim dwMode As RadioMode = RadioMode.RadioOff
        Dim dwRes As Integer = 0
        dwRes = TurnOnBlueTooth.BthGetMode(dwMode)

        ' A zero result from BthGetMode lets the mode be set; dwMode is not checked, so a
        ' discoverable radio is also switched to connectable.
        If dwRes = 0 Then
            dwRes = TurnOnBlueTooth.BthSetMode(TurnOnBlueTooth.RadioMode.Connectable)
        End If
    End Sub
#End Region
End Module
