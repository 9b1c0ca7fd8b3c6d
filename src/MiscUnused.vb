' Wraps Windows CE calls in CoreDll.dll. ResetPocketPC builds a HAL device control code with
' CTL_CODE and passes it to KernelIoControl with no input or output buffers, returning that call's
' result. ShowMemory fills a MEMORYSTATUS through GlobalMemoryStatus and shows seven of its fields
' in a message box.
Imports System.Runtime.InteropServices
Module MiscUnused
    Const FILE_DEVICE_HAL As Integer = &H101
    Const METHOD_BUFFERED As Integer = 0
    Const FILE_ANY_ACCESS As Integer = 0

    Public Declare Function KernelIoControl Lib "CoreDll.dll" Alias "KernelIoControl" ( _
    ByVal dwIoControlCode As Integer, _
             ByVal lpInBuf As IntPtr, _
             ByVal nInBufSize As Integer, _
             ByVal lpOutBuf As IntPtr, _
             ByVal nOutBufSize As Integer, _
             ByRef lpBytesReturned As Integer) As Integer

    ''' <summary>
    ''' Packs the device type into bits 16 and up, access into bits 14-15, the function into bits
    ''' 2-13 and the method into bits 0-1. Device &amp;H101 and function 15, with the other two
    ''' fields zero, give &amp;H0101003C.
    ''' </summary>
    Private Function CTL_CODE(ByVal DeviceType As Integer, ByVal Func As Integer, ByVal Method As Integer, ByVal Access As Integer) As Integer
        Return (((DeviceType) << 16) Or ((Access) << 14) Or ((Func) << 2) Or (Method))
    End Function

    Public Function ResetPocketPC() As Integer
        Dim returnCount As Integer = 0
        Dim REBOOT_CODE As Integer
        REBOOT_CODE = CTL_CODE(FILE_DEVICE_HAL, 15, METHOD_BUFFERED, FILE_ANY_ACCESS)
        Return KernelIoControl(REBOOT_CODE, IntPtr.Zero, 0, IntPtr.Zero, 0, returnCount)
    End Function

    Public Declare Function GlobalMemoryStatus Lib "CoreDll.Dll" (ByRef ms As MEMORYSTATUS) As Integer
    Public Declare Function GetSystemMemoryDivision Lib "CoreDll.Dll" (ByRef lpdwStorePages As UInt32, ByRef ldpwRamPages As UInt32, ByRef ldpwPageSize As UInt32) As Integer

    ''' <summary>
    ''' The field order and 32-bit unsigned types must match the native structure that
    ''' GlobalMemoryStatus fills, so the fields must not be reordered or retyped.
    ''' </summary>
    Public Structure MEMORYSTATUS
        Public dwLength As UInt32
        Public dwMemoryLoad As UInt32
        Public dwTotalPhys As UInt32
        Public dwAvailPhys As UInt32
        Public dwTotalPageFile As UInt32
        Public dwAvailPageFile As UInt32
        Public dwTotalVirtual As UInt32
        Public dwAvailVirtual As UInt32
    End Structure

    Public Sub ShowMemory()
        Dim msg As System.Text.StringBuilder
        Dim ms As MEMORYSTATUS
        Dim dwStorePages, dwRamPages, dwPageSize As UInt32
        Dim ret As Int32

        ' Get the values
        ret = GetSystemMemoryDivision(dwStorePages, dwRamPages, dwPageSize)
        ms = New MEMORYSTATUS
        ' Fills ms through the ByRef parameter; the values are then shown exactly as returned,
        ' with no unit conversion.
        GlobalMemoryStatus(ms)

        ' Report the values
        msg = New System.Text.StringBuilder
        msg.Append("Memory Load: " + ms.dwMemoryLoad.ToString + ControlChars.NewLine)
        msg.Append("Total Physical: " + ms.dwTotalPhys.ToString + ControlChars.NewLine)
        msg.Append("Avail Physical: " + ms.dwAvailPhys.ToString + ControlChars.NewLine)
        msg.Append("Total Page File: " + ms.dwTotalPageFile.ToString + ControlChars.NewLine)
        msg.Append("Avail Page File: " + ms.dwAvailPageFile.ToString + ControlChars.NewLine)
        msg.Append("Total Virtual: " + ms.dwTotalVirtual.ToString + ControlChars.NewLine)
        msg.Append("Avail Virtual: " + ms.dwAvailVirtual.ToString + ControlChars.NewLine)
        MsgBox(msg.ToString)
    End Sub
End Module
