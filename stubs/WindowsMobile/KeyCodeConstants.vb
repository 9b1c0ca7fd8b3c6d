' Stand-in for VB6's KeyCodeConstants (the VB6 compatibility library): the key codes the screens use.
Public Module KeyCodeConstants
    Public Const vbKeyBack As Integer = 8
    Public Const vbKeyReturn As Integer = 13
    Public Const vbKeySpace As Integer = 32
    Public Const vbKeyLeft As Integer = 37
    Public Const vbKeyRight As Integer = 39
    Public Const vbKey0 As Integer = 48
    Public Const vbKey9 As Integer = 57
End Module
