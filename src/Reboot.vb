''' <summary>
''' Sends one fixed control code to the Windows CE kernel through KernelIoControl in coredll.dll,
''' with no input or output buffers.
''' </summary>
Module Reboot
    Public Declare Function KernelIoControl Lib "coredll.dll" (ByVal dwIoControlCode As Integer, ByVal lpInBuf As IntPtr, ByVal nInBufSize As Integer, ByVal lpOutBuf As IntPtr, ByVal nOutBufSize As Integer, ByVal lpBytesReturned As Integer) As Integer
    Public Sub SoftReset()

        Dim dwIoControlCode As Integer = &H101003C
        Dim nInBufSize As Integer = 0
        ' The return value is ignored.
        KernelIoControl(dwIoControlCode, IntPtr.Zero, nInBufSize, IntPtr.Zero, 0, nInBufSize)

    End Sub

End Module
