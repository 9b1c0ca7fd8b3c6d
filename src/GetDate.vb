Module GetDate
    Public Structure SYSTEMTIME
        Public wYear As UInt16
        Public wMonth As UInt16
        Public wDayOfWeek As UInt16
        Public wDay As UInt16
        Public wHour As UInt16
        Public wMinute As UInt16
        Public wSecond As UInt16
        Public wMilliseconds As UInt16
    End Structure

    Public Declare Function SetSystemTime Lib "CoreDll.dll" (ByRef lpSystemTime As SYSTEMTIME) As UInt32
    Public Declare Function GetSystemTime Lib "CoreDll.dll" (ByRef lpSystemTime As SYSTEMTIME) As UInt32

    ''' <summary>
    ''' Builds each printed date and time format from the current local date and time and passes
    ''' each to StoreCharVal under its own number. For 2010-03-07 14:05:09 the values are 43
    ''' "03/07/2010", 44 "100307", 218 "030710", 45 "14:05", 46 and 77 "1405", 78 "140509", 165
    ''' "2:05 PM" and 76 "20100307".
    ''' </summary>
    Sub GetDateTime()
        Dim sWork As String = ""
        Dim sSaveDate As String
        Dim sHittDate As String
        Dim sTime As String
        Dim sMinute As String
        Dim sAmPmTime As String
        Dim sMili As String
        Dim sMili2 As String
        Dim sStampDate As String

        sSaveDate = ""
        sHittDate = ""
        sTime = ""
        sMinute = ""
        sAmPmTime = ""
        sMili = ""
        sMili2 = ""
        sStampDate = ""

        ' *****************  2 0 1 0 0 0 7 9
        sSaveDate = DatePart(DateInterval.Year, Date.Today).ToString.Substring(2, 2)

        ' *****************  0 0 / 0 / 0 / 0 0
        If DatePart(DateInterval.Month, Date.Today) < 10 Then
            sWork = "0" & DatePart(DateInterval.Month, Date.Today).ToString & "/"
            sSaveDate = sSaveDate & "0" & DatePart(DateInterval.Month, Date.Today).ToString
            sStampDate = sStampDate & "0" & DatePart(DateInterval.Month, Date.Today).ToString
        Else
            sWork = DatePart(DateInterval.Month, Date.Today).ToString & "/"
            sSaveDate = sSaveDate & DatePart(DateInterval.Month, Date.Today).ToString
            sStampDate = sStampDate & DatePart(DateInterval.Month, Date.Today).ToString
        End If

        'DAY
        If DatePart(DateInterval.Day, Date.Today) < 10 Then
            sWork = sWork & "0" & DatePart(DateInterval.Day, Date.Now).ToString & "/"
            sSaveDate = sSaveDate & "0" & DatePart(DateInterval.Day, Date.Now).ToString
            sStampDate = sStampDate & "0" & DatePart(DateInterval.Day, Date.Now).ToString
        Else
            sWork = sWork & DatePart(DateInterval.Day, Date.Now).ToString & "/"
            sSaveDate = sSaveDate & DatePart(DateInterval.Day, Date.Now).ToString
            sStampDate = sStampDate & DatePart(DateInterval.Day, Date.Now).ToString
        End If

        ' sStampDate ends up mmddyy, for example "030710".
        sStampDate = sStampDate & DatePart(DateInterval.Year, Date.Today).ToString.Substring(2, 2)

        sWork = sWork & DatePart(DateInterval.Year, Date.Today).ToString

        sTime = DatePart(DateInterval.Hour, Date.Now).ToString
        ' Hours and minutes are zero-padded to two digits, so 9:05 gives "09:05".
        sTime = sTime.PadLeft(2, "0")

        sTime = sTime & ":"

        sMinute = DatePart(DateInterval.Minute, Date.Now).ToString
        sMinute = sMinute.PadLeft(2, "0")

        sTime = sTime & sMinute

        ' HOUR MILI2
        sMili2 = IIf(DatePart(DateInterval.Hour, Date.Now) <= 9, "0", "") + DatePart(DateInterval.Hour, Date.Now).ToString
        ' MINUTE MILI II
        sMili2 = sMili2 + IIf(DatePart(DateInterval.Minute, Date.Now) <= 9, "0", "") + DatePart(DateInterval.Minute, Date.Now).ToString

        'HOUR MILI
        sMili = IIf(DatePart(DateInterval.Hour, Date.Now) <= 9, "0", "") + DatePart(DateInterval.Hour, Date.Now).ToString
        ' MINUTE MILI
        sMili = sMili + IIf(DatePart(DateInterval.Minute, Date.Now) <= 9, "0", "") + DatePart(DateInterval.Minute, Date.Now).ToString
        ' SECOND MILI
        sMili = sMili + IIf(DatePart(DateInterval.Second, Date.Now) <= 9, "0", "") + DatePart(DateInterval.Second, Date.Now).ToString


        'date/time for d365 (523-23)
        If DatePart(DateInterval.Hour, Date.Now) = 0 Then
            ' Midnight prints as 12 rather than 0, for example "12:05 AM".
            sAmPmTime = "12:" & sMinute & " AM"
        ElseIf DatePart(DateInterval.Hour, Date.Now) <= 11 Then
            ' Morning hours keep the zero pad from sTime, for example "09:05 AM".
            sAmPmTime = sTime & " AM"
        ElseIf DatePart(DateInterval.Hour, Date.Now) = 12 Then
            sAmPmTime = "12:" & sMinute & " PM"
        Else
            ' Hours 13 to 23 become 1 to 11 with no zero pad, so 14:05 gives "2:05".
            sAmPmTime = (DatePart(DateInterval.Hour, Date.Now) - 12).ToString & ":"
            sAmPmTime = sAmPmTime & sMinute & " PM"
        End If


        'date dif from 2000 (76008-76013)
        sHittDate = "20" & sSaveDate

        'date/time with month fully spelled (43-57)
        If GetCharVal(CanadaDateFlag) = "YES" Then
            sWork = DatePart(DateInterval.Year, Date.Today).ToString & "/"
            Select Case DatePart(DateInterval.Month, Date.Today)
                Case 1 : sWork = sWork & "JAN/"
                Case 2 : sWork = sWork & "FEB/"
                Case 3 : sWork = sWork & "MAR/"
                Case 4 : sWork = sWork & "APR/"
                Case 5 : sWork = sWork & "MAY/"
                Case 6 : sWork = sWork & "JUN/"
                Case 7 : sWork = sWork & "JUL/"
                Case 8 : sWork = sWork & "AUG/"
                Case 9 : sWork = sWork & "SEP/"
                Case 10 : sWork = sWork & "OCT/"
                Case 11 : sWork = sWork & "NOV/"
                Case 12 : sWork = sWork & "DEC/"
            End Select
            If DatePart(DateInterval.Day, Date.Today) < 10 Then
                sWork = sWork & "0" & DatePart(DateInterval.Day, Date.Now).ToString
            Else
                sWork = sWork & DatePart(DateInterval.Day, Date.Now).ToString
            End If
        End If

        'day of week (125-127)
        Select Case DatePart(DateInterval.Weekday, Date.Now)
            Case 1 : StoreCharVal(DOWVal, "SUN")
            Case 2 : StoreCharVal(DOWVal, "MON")
            Case 3 : StoreCharVal(DOWVal, "TUE")
            Case 4 : StoreCharVal(DOWVal, "WED")
            Case 5 : StoreCharVal(DOWVal, "THU")
            Case 6 : StoreCharVal(DOWVal, "FRI")
            Case 7 : StoreCharVal(DOWVal, "SAT")
        End Select

        StoreCharVal(PrintDateVal, sWork)
        StoreCharVal(SaveDateVal, sSaveDate)
        StoreCharVal(StampDateVal, sStampDate)
        StoreCharVal(PrintTimeVal, sTime)
        StoreCharVal(SaveTimeVal, sMili2)

        StoreCharVal(HittTimeVal, sMili2)
        StoreCharVal(CheckTimeVal, sMili)
        StoreCharVal(PrintAmPmTimeVal, sAmPmTime)
        StoreCharVal(HittDateVal, sHittDate)

    End Sub

    ''' <summary>
    ''' Takes a local hour (0 to 23) and minute (0 to 59) on the clock's local date and writes them
    ''' as the UTC date and time that GetSystemTime and SetSystemTime use.
    ''' </summary>
    Public Sub SetTheTime(ByVal iHour As Integer, ByVal iMinute As Integer)

        Dim SysTime As New GetDate.SYSTEMTIME
        GetSystemTime(SysTime)

        ' The local date and time are turned into UTC whole, so a local hour on the other side of
        ' UTC midnight moves the UTC day too: local 20:00 six hours behind UTC is 2:00 UTC of the
        ' next day.
        Dim UtcTime As Date = New Date(SysTime.wYear, SysTime.wMonth, SysTime.wDay, SysTime.wHour, SysTime.wMinute, SysTime.wSecond, DateTimeKind.Utc).ToLocalTime.Date.AddHours(iHour).AddMinutes(iMinute).ToUniversalTime
        SysTime.wYear = CUShort(UtcTime.Year)
        SysTime.wMonth = CUShort(UtcTime.Month)
        SysTime.wDay = CUShort(UtcTime.Day)
        SysTime.wHour = CUShort(UtcTime.Hour)

        SysTime.wMinute = CUShort(UtcTime.Minute)

        SetSystemTime(SysTime)
    End Sub

    ''' <summary>
    ''' Takes a local month, day and year. The time of day read by GetSystemTime is written back
    ''' unchanged, with the UTC date that the given local date has at the local time now.
    ''' </summary>
    Public Sub SetTheDate(ByVal iMonth As Integer, ByVal iDay As Integer, ByVal iYear As Integer)

        Dim SysTime As New GetDate.SYSTEMTIME
        GetSystemTime(SysTime)
        ' Where the local date and the UTC date differ now, the UTC date written differs from the
        ' local date given in the same way.
        Dim UtcTime As Date = New Date(iYear, iMonth, iDay).Add(New Date(SysTime.wYear, SysTime.wMonth, SysTime.wDay, SysTime.wHour, SysTime.wMinute, SysTime.wSecond, DateTimeKind.Utc).ToLocalTime.TimeOfDay).ToUniversalTime
        SysTime.wMonth = CUShort(UtcTime.Month)
        SysTime.wDay = CUShort(UtcTime.Day)
        SysTime.wYear = CUShort(UtcTime.Year)
        SetSystemTime(SysTime)
    End Sub
End Module
