' Loads a settings file in which each line is a two-character code followed by a value, stores
' each value into its WorkingStorage slot, then fills defaults for slots still empty.
' ReadCustomLayout reads each line into sCustomRecord, whose CodeField and Descrip split it into
' key and trimmed value, and compares the key against a fixed table of codes. The order of steps
' matters. SpecialComment is preset before reading so the file can override it. Defaults run after
' reading so file values win. starter.CurrentIpAddress is copied from the upload address before
' the alternate address falls back to it.
Imports System.IO

Module ReadCustom
    ''' <summary>
    ''' Holds one raw line of the file. Both functions slice Code without checking its length, so
    ''' the caller must supply at least two characters; the read loop guarantees three.
    ''' </summary>
    Public Structure sCustomRecord
        Public Code As String
        ''' <summary>
        ''' The first two characters are the key matched in the table below. For "DD 14" it is "DD".
        ''' Substring throws if Code is shorter than two characters.
        ''' </summary>
        Public Function CodeField() As String
            Return Code.Substring(0, 2)
        End Function
        ''' <summary>
        ''' Trim removes leading and trailing spaces from everything after the two-character key.
        ''' For example, "DD 14 " gives "14" and "SP " gives "".
        ''' </summary>
        Public Function Descrip() As String
            Return Trim(Code.Substring(2, Code.Length - 2))
        End Function
    End Structure

    ''' <summary>
    ''' Reads the file once, top to bottom. If a code appears on two lines, the later line's store
    ''' comes last. The defaults run after the whole file has been read.
    ''' </summary>
    Public Sub ReadCustomLayout()
        ' This is the only slot given a value before reading. A CS line replaces it. Without one,
        ' or when the file is missing, the slot keeps "NO".
        WorkingStorage.StoreCharVal(SpecialComment, "NO")
        Dim Custom As sCustomRecord
        Dim Line As String = ""
        ' The path begins with a backslash, so it is rooted at the current drive rather than
        ' resolved against the working directory.
        If File.Exists("\DORDALIA\CUSTOM.A") Then
        Else
            ' Returning here skips the whole default block and leaves starter.CurrentIpAddress
            ' unchanged, so on a missing file this call sets only SpecialComment.
            MsgBox("MISSING CUSTOM.A FILE")
            Exit Sub
        End If
        ' StreamReader decodes as UTF-8 unless the file starts with a byte order mark naming
        ' another encoding.
        Dim Sr As New StreamReader("\DORDALIA\CUSTOM.A")
        ' The loop tests at its end, so the final ReadLine that returns Nothing still passes
        ' through the guards below. They send it straight to NextLine.
        Do
            Custom.Code = Sr.ReadLine()
            ' VB's = treats Nothing as an empty string, so this catches both end of file and blank
            ' lines. Only the Is Nothing test at the loop end tells them apart, which is why a
            ' blank line does not stop reading.
            If Custom.Code = Nothing Then : GoTo NextLine : End If
            ' Lines of one or two characters are dropped, which keeps the Substring calls in
            ' range. A bare code such as "SP" with no value therefore changes nothing, while "SP "
            ' stores an empty value that the default step then treats as unset.
            If Custom.Code.Length < 3 Then : GoTo NextLine : End If
            ' Each test is a separate If rather than ElseIf, so every line is compared against all
            ' codes. Since the codes in the table are distinct, at most one store happens per
            ' line. A key not in the table is ignored. The key is the raw first two characters, so
            ' a line indented by one space yields a key such as " D" and matches nothing.
            If Custom.CodeField() = "AI" Then : WorkingStorage.StoreCharVal(AlternateIPAddress, Custom.Descrip()) : End If
            If Custom.CodeField() = "AL" Then : WorkingStorage.StoreCharVal(AlphabetCitation, Custom.Descrip()) : End If
            If Custom.CodeField() = "AM" Then : WorkingStorage.StoreCharVal(AddFeeMessage, Custom.Descrip()) : End If
            If Custom.CodeField() = "AP" Then : WorkingStorage.StoreCharVal(PrintAmPmFlag, Custom.Descrip()) : End If
            If Custom.CodeField() = "BM" Then : WorkingStorage.StoreCharVal(BeatMessage, Custom.Descrip()) : End If
            If Custom.CodeField() = "BT" Then : WorkingStorage.StoreCharVal(BluetoothPrinter, Custom.Descrip()) : End If
            If Custom.CodeField() = "CD" Then : WorkingStorage.StoreCharVal(ChalkData, Custom.Descrip()) : End If
            If Custom.CodeField() = "CI" Then : WorkingStorage.StoreCharVal(DordaliaWebSiteIP, Custom.Descrip()) : End If
            If Custom.CodeField() = "CL" Then : WorkingStorage.StoreCharVal(CommentLastPrompt, Custom.Descrip()) : End If
            If Custom.CodeField() = "CM" Then : WorkingStorage.StoreCharVal(CourtFormMessage, Custom.Descrip()) : End If
            If Custom.CodeField() = "CP" Then : WorkingStorage.StoreCharVal(CustomCitationPrefix, Custom.Descrip()) : End If
            If Custom.CodeField() = "CS" Then : WorkingStorage.StoreCharVal(SpecialComment, Custom.Descrip()) : End If
            ' D1 to D3 are stored as text, not parsed. When they are absent or blank, the defaults
            ' after the loop give them 30, 50 and 60.
            If Custom.CodeField() = "D1" Then : WorkingStorage.StoreCharVal(SerialDelay1, Custom.Descrip()) : End If
            If Custom.CodeField() = "D2" Then : WorkingStorage.StoreCharVal(SerialDelay2, Custom.Descrip()) : End If
            If Custom.CodeField() = "D3" Then : WorkingStorage.StoreCharVal(SerialDelay3, Custom.Descrip()) : End If
            If Custom.CodeField() = "DC" Then : WorkingStorage.StoreCharVal(CanadaDateFlag, Custom.Descrip()) : End If
            If Custom.CodeField() = "DD" Then : WorkingStorage.StoreCharVal(CourtDueDays, Custom.Descrip()) : End If
            If Custom.CodeField() = "DR" Then : WorkingStorage.StoreCharVal(DefaultDailyRate, Custom.Descrip()) : End If
            If Custom.CodeField() = "EX" Then : WorkingStorage.StoreCharVal(ExpandXMeter, Custom.Descrip()) : End If
            If Custom.CodeField() = "ER" Then : WorkingStorage.StoreCharVal(ExpiredRegistration, Custom.Descrip()) : End If
            If Custom.CodeField() = "FB" Then : WorkingStorage.StoreCharVal(ForceBrightControl, Custom.Descrip()) : End If
            If Custom.CodeField() = "H2" Then : WorkingStorage.StoreCharVal(HBoxEnterRate, Custom.Descrip()) : End If
            If Custom.CodeField() = "HC" Then : WorkingStorage.StoreCharVal(HittAndCheckFlag, Custom.Descrip()) : End If
            If Custom.CodeField() = "HD" Then : WorkingStorage.StoreCharVal(HonorMultiDays, Custom.Descrip()) : End If
            If Custom.CodeField() = "HK" Then : WorkingStorage.StoreCharVal(HideKeyboardVal, Custom.Descrip()) : End If
            If Custom.CodeField() = "HS" Then : WorkingStorage.StoreCharVal(DefaultState, Custom.Descrip()) : End If
            If Custom.CodeField() = "IO" Then : WorkingStorage.StoreCharVal(IOUViolationCodeVal, Custom.Descrip()) : End If
            If Custom.CodeField() = "IR" Then : WorkingStorage.StoreCharVal(IOUReprintCopiesVal, Custom.Descrip()) : End If
            If Custom.CodeField() = "LA" Then : WorkingStorage.StoreCharVal(LanguageType, Custom.Descrip()) : End If
            If Custom.CodeField() = "LC" Then : WorkingStorage.StoreCharVal(LineCountFlag, Custom.Descrip()) : End If
            If Custom.CodeField() = "MC" Then : WorkingStorage.StoreCharVal(MonthlyPermitClientVal, Custom.Descrip()) : End If
            If Custom.CodeField() = "ML" Then : WorkingStorage.StoreCharVal(MeterLastPrompt, Custom.Descrip()) : End If
            If Custom.CodeField() = "MN" Then : WorkingStorage.StoreCharVal(MeterNumberMessage, Custom.Descrip()) : End If
            If Custom.CodeField() = "MO" Then : WorkingStorage.StoreCharVal(MultipleBootOccurance, Custom.Descrip()) : End If
            If Custom.CodeField() = "MR" Then : WorkingStorage.StoreCharVal(MonthFlagRequired, Custom.Descrip()) : End If
            If Custom.CodeField() = "MS" Then : WorkingStorage.StoreCharVal(TicketMessage, Custom.Descrip()) : End If
            If Custom.CodeField() = "NF" Then : WorkingStorage.StoreCharVal(NoFeeFlag, Custom.Descrip()) : End If
            If Custom.CodeField() = "NS" Then : WorkingStorage.StoreCharVal(UseNewSerial, Custom.Descrip()) : End If
            If Custom.CodeField() = "NT" Then : WorkingStorage.StoreCharVal(UseNYType, Custom.Descrip()) : End If
            If Custom.CodeField() = "OB" Then : WorkingStorage.StoreCharVal(BodySort, Custom.Descrip()) : End If
            If Custom.CodeField() = "OM" Then : WorkingStorage.StoreCharVal(MakeSort, Custom.Descrip()) : End If
            If Custom.CodeField() = "OS" Then : WorkingStorage.StoreCharVal(StreetSort, Custom.Descrip()) : End If
            If Custom.CodeField() = "PE" Then : WorkingStorage.StoreCharVal(PrintTicketAtTheEnd, Custom.Descrip()) : End If
            If Custom.CodeField() = "PI" Then : WorkingStorage.StoreCharVal(OnlyParkingIOUVal, Custom.Descrip()) : End If
            If Custom.CodeField() = "PL" Then : WorkingStorage.StoreCharVal(PrintLongViolationVal, Custom.Descrip()) : End If
            If Custom.CodeField() = "PP" Then : WorkingStorage.StoreCharVal(PinPointVal, Custom.Descrip()) : End If
            If Custom.CodeField() = "RU" Then : WorkingStorage.StoreCharVal(RemoteUsernameVal, Custom.Descrip()) : End If
            If Custom.CodeField() = "RP" Then : WorkingStorage.StoreCharVal(RemotePasswordVal, Custom.Descrip()) : End If
            If Custom.CodeField() = "S1" Then : WorkingStorage.StoreCharVal(SendVitalsIP1, Custom.Descrip()) : End If
            If Custom.CodeField() = "S2" Then : WorkingStorage.StoreCharVal(SendVitalsIP2, Custom.Descrip()) : End If
            If Custom.CodeField() = "SC" Then : WorkingStorage.StoreCharVal(RememberChalk, Custom.Descrip()) : End If
            If Custom.CodeField() = "SD" Then : WorkingStorage.StoreCharVal(StrictDirectionFlag, Custom.Descrip()) : End If
            If Custom.CodeField() = "SM" Then : WorkingStorage.StoreCharVal(SpecialMeterFlag, Custom.Descrip()) : End If
            If Custom.CodeField() = "SN" Then : WorkingStorage.StoreCharVal(StreetNumberMessage, Custom.Descrip()) : End If
            If Custom.CodeField() = "SP" Then : WorkingStorage.StoreCharVal(SecretPassword, Custom.Descrip()) : End If
            If Custom.CodeField() = "ST" Then : WorkingStorage.StoreCharVal(AllowSecondTicket, Custom.Descrip()) : End If
            If Custom.CodeField() = "SS" Then : WorkingStorage.StoreCharVal(SignatureSpacing, Custom.Descrip()) : End If
            If Custom.CodeField() = "TP" Then : WorkingStorage.StoreCharVal(TakeHBoxPhoto, Custom.Descrip()) : End If
            If Custom.CodeField() = "UI" Then : WorkingStorage.StoreCharVal(UploadIPAddress, Custom.Descrip()) : End If
            If Custom.CodeField() = "US" Then : WorkingStorage.StoreCharVal(ClientName, Custom.Descrip()) : End If
            If Custom.CodeField() = "UT" Then : WorkingStorage.StoreCharVal(UploadPrompt, Custom.Descrip()) : End If
            If Custom.CodeField() = "VB" Then : WorkingStorage.StoreCharVal(UseVBoot, Custom.Descrip()) : End If
            If Custom.CodeField() = "VN" Then : WorkingStorage.StoreCharVal(NotOnVBoot, Custom.Descrip()) : End If
            If Custom.CodeField() = "VX" Then : WorkingStorage.StoreCharVal(NormalVBoot, Custom.Descrip()) : End If
            If Custom.CodeField() = "V1" Then : WorkingStorage.StoreCharVal(OnVBootLevel1, Custom.Descrip()) : End If
            If Custom.CodeField() = "V2" Then : WorkingStorage.StoreCharVal(OnVBootLevel2, Custom.Descrip()) : End If
            If Custom.CodeField() = "V3" Then : WorkingStorage.StoreCharVal(OnVBootLevel3, Custom.Descrip()) : End If
            If Custom.CodeField() = "V4" Then : WorkingStorage.StoreCharVal(OnVBootLevel4, Custom.Descrip()) : End If
            If Custom.CodeField() = "V5" Then : WorkingStorage.StoreCharVal(OnVBootLevel5, Custom.Descrip()) : End If
            If Custom.CodeField() = "V6" Then : WorkingStorage.StoreCharVal(OnVBootLevel6, Custom.Descrip()) : End If
            If Custom.CodeField() = "V7" Then : WorkingStorage.StoreCharVal(OnVBootLevel7, Custom.Descrip()) : End If
            If Custom.CodeField() = "V8" Then : WorkingStorage.StoreCharVal(OnVBootLevel8, Custom.Descrip()) : End If
            If Custom.CodeField() = "V9" Then : WorkingStorage.StoreCharVal(OnVBootLevel9, Custom.Descrip()) : End If
            If Custom.CodeField() = "VD" Then : WorkingStorage.StoreCharVal(VerifyData, Custom.Descrip()) : End If
            If Custom.CodeField() = "XC" Then : WorkingStorage.StoreCharVal(RetainXComment, Custom.Descrip()) : End If
            If Custom.CodeField() = "YM" Then : WorkingStorage.StoreCharVal(YearMonthTogether, Custom.Descrip()) : End If
            If Custom.CodeField() = "WH" Then : WorkingStorage.StoreCharVal(WirelessHonorboxVal, Custom.Descrip()) : End If
            If Custom.CodeField() = "$$" Then : WorkingStorage.StoreCharVal(FillerStuff, Custom.Descrip()) : End If
' Both the skip jumps and the fall-through after the table reach this label, so each line,
' including the end-of-file read, arrives at the end-of-file test.
NextLine:
        Loop Until Custom.Code Is Nothing
        Sr.Close()
        ' This runs after the loop, so a UI line anywhere in the file is seen. No default is ever
        ' written for UploadIPAddress, so without a UI line this copies whatever that slot already
        ' holds.
        starter.CurrentIpAddress = WorkingStorage.GetCharVal(UploadIPAddress)
        ' This must follow the line above. With no AI value, the alternate address falls back to
        ' the upload address just copied into starter, so the two slots then hold the same value.
        If WorkingStorage.GetCharVal(AlternateIPAddress) = "" Then : WorkingStorage.StoreCharVal(AlternateIPAddress, starter.CurrentIpAddress) : End If
        ' A default is applied only when the slot is still empty. A code given with only spaces
        ' stores "", so it also gets the default.
        If WorkingStorage.GetCharVal(SerialDelay1) = "" Then : WorkingStorage.StoreCharVal(SerialDelay1, "30") : End If
        If WorkingStorage.GetCharVal(SerialDelay2) = "" Then : WorkingStorage.StoreCharVal(SerialDelay2, "50") : End If
        If WorkingStorage.GetCharVal(SerialDelay3) = "" Then : WorkingStorage.StoreCharVal(SerialDelay3, "60") : End If
        ' PinPoint and OnlyParkingIOU default to "NO", like the SpecialComment preset. Unlike that
        ' preset, these are applied after reading, and only when the slot is empty.
        If WorkingStorage.GetCharVal(PinPointVal) = "" Then : WorkingStorage.StoreCharVal(PinPointVal, "NO") : End If
        If WorkingStorage.GetCharVal(OnlyParkingIOUVal) = "" Then : WorkingStorage.StoreCharVal(OnlyParkingIOUVal, "NO") : End If
        ' Defaults to "NEW". Any non-empty value from the file is kept exactly as given, since
        ' nothing here checks it against allowed words.
        If WorkingStorage.GetCharVal(UseNewSerial) = "" Then : WorkingStorage.StoreCharVal(UseNewSerial, "NEW") : End If
        If WorkingStorage.GetCharVal(MonthlyPermitClientVal) = "" Then : WorkingStorage.StoreCharVal(MonthlyPermitClientVal, "dept01") : End If
        ' The two vitals addresses and the web site address each default on their own, so a file
        ' that sets only S1 leaves S2 on its default.
        If WorkingStorage.GetCharVal(SendVitalsIP1) = "" Then : WorkingStorage.StoreCharVal(SendVitalsIP1, "203.0.113.10") : End If
        If WorkingStorage.GetCharVal(SendVitalsIP2) = "" Then : WorkingStorage.StoreCharVal(SendVitalsIP2, "203.0.113.11") : End If
        If WorkingStorage.GetCharVal(DordaliaWebSiteIP) = "" Then : WorkingStorage.StoreCharVal(DordaliaWebSiteIP, "203.0.113.12") : End If
        ' Defaults to one copy. The value stays text, so a non-numeric entry from the file passes
        ' through unchanged.
        If WorkingStorage.GetCharVal(IOUReprintCopiesVal) = "" Then : WorkingStorage.StoreCharVal(IOUReprintCopiesVal, "1") : End If
    End Sub

End Module
