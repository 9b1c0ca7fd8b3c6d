Imports System.Runtime.InteropServices

Module SimPhoneNumber
    <DllImport("sms.dll")>
    Private Function SmsGetPhoneNumber(ByVal psmsaAddress As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' Returns the SIM number without its first character. Returns "UNKNOWN" when the call throws,
    ''' gives a nonzero status or no number.
    ''' </summary>
    Public Function GetSimPhoneNumber()
        ' The 516 bytes receive the address structure filled by SmsGetPhoneNumber (a 4-byte type and
        ' 256 UTF-16 characters), and they are freed on every path before returning.
        Dim ppAddress As IntPtr = Marshal.AllocHGlobal(516)
        Dim rc As IntPtr = IntPtr.Zero
        Dim number As String
        Try
            'Step 1 at http://technet.microsoft.com/en-us/library/bb710924.aspx
            rc = SmsGetPhoneNumber(ppAddress)
        Catch ex As Exception
            Marshal.FreeHGlobal(ppAddress)
            Return "UNKNOWN"
        End Try
        If rc.ToInt32() <> 0 Then
            Marshal.FreeHGlobal(ppAddress)
            Return "UNKNOWN"
        End If
        ' The address structure begins with a 4-byte integer field. The number follows as
        ' null-terminated UTF-16 text.
        Dim start As Integer = Marshal.SizeOf(GetType(Integer)) + ppAddress.ToInt32()
        number = Marshal.PtrToStringUni(New IntPtr(start))
        Marshal.FreeHGlobal(ppAddress)
        If number = "" Then Return "UNKNOWN"
        number = number.Substring(1) 'remove the leading +

        ppAddress = Nothing : rc = Nothing
        Return number
    End Function

End Module
