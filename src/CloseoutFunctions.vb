' Declares coredll imports for finding a window by class or title and for posting a message to it
' without waiting for the message to be handled.
Imports System.Runtime.InteropServices

Module CloseoutFunctions
    <DllImport("coredll.dll")>
    Public Function PostMessageW(ByVal hwnd As Integer, ByVal wMsg As Integer, _
        ByVal wParam As Integer, ByVal lParam As Integer) As IntPtr
    End Function

    <DllImport("coredll.dll")>
    Public Function FindWindowW(ByVal lpClassName As String, _
        ByVal lpWindowName As String) As IntPtr
    End Function
End Module
