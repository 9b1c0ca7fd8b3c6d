' Prints a text value as a Code 39 bar code on a serial printer, and looks up vehicle plates in a
' boot list file. To print, HorizontalCode39 collects the distinct characters, sets a longer
' serial delay and has DefineOnlyUsedChars download the asterisk glyph and one glyph per distinct
' character into consecutive slots from 176. It then prints the asterisk slot, the slot code of
' each character and the asterisk slot again, and restores the normal delay. GetBootList searches
' "allboot.a" for a plate, stores the outcome in WorkingStorage and, on the first check, calls
' SeekTheReason to look the reason code up in "reason.t". The modules share state only through
' WorkingStorage keys and the SetSerial buffer.
Imports System.Math
Imports System.IO
Imports Microsoft.WindowsCE.Forms


Partial Module BarCodes
    ''' <summary>
    ''' Each field holds the glyph bytes that DefineOnlyUsedChars sends unchanged for one character.
    ''' The asterisk is always sent first and so takes slot 176.
    ''' </summary>
    Dim HorizontalCode39Asterisk As String
    Dim HorizontalCode39Space As String
    Dim HorizontalCode39One As String
    Dim HorizontalCode39Two As String
    Dim HorizontalCode39Three As String
    Dim HorizontalCode39Four As String
    Dim HorizontalCode39Five As String
    Dim HorizontalCode39Six As String
    Dim HorizontalCode39Seven As String
    Dim HorizontalCode39Eight As String
    Dim HorizontalCode39Nine As String
    Dim HorizontalCode39Zero As String
    Dim HorizontalCode39A As String
    Dim HorizontalCode39B As String
    Dim HorizontalCode39C As String
    Dim HorizontalCode39D As String
    Dim HorizontalCode39E As String
    Dim HorizontalCode39F As String
    Dim HorizontalCode39G As String
    Dim HorizontalCode39H As String
    Dim HorizontalCode39I As String
    Dim HorizontalCode39J As String
    Dim HorizontalCode39K As String
    Dim HorizontalCode39L As String
    Dim HorizontalCode39M As String
    Dim HorizontalCode39N As String
    Dim HorizontalCode39O As String
    Dim HorizontalCode39P As String
    Dim HorizontalCode39Q As String
    Dim HorizontalCode39R As String
    Dim HorizontalCode39S As String
    Dim HorizontalCode39T As String
    Dim HorizontalCode39U As String
    Dim HorizontalCode39V As String
    Dim HorizontalCode39W As String
    Dim HorizontalCode39X As String
    Dim HorizontalCode39Y As String
    Dim HorizontalCode39Z As String
    Dim HorizontalCode39Dash As String
    Dim HorizontalCode39Period As String
    Dim HorizontalCode39Dollar As String
    Dim HorizontalCode39Slash As String
    Dim HorizontalCode39Plus As String
    Dim HorizontalCode39Percent As String

    ''' <summary>
    ''' Slot numbers depend on the order of DistinctString, so the mapping loop below and
    ''' DefineOnlyUsedChars must both use that string as it is built here.
    ''' </summary>
    Sub HorizontalCode39(ByVal ParseString As String)
        Dim DistinctString As String = ""
        Dim I As Integer = 0
        Dim II As Integer = 0
        Dim JJ As Integer = 0

        ''''''''''''''''''''''''''''''''''''Build The String''''''''''''''''''''''''''''''''''

        II = 32
        ' Scans codes 32 to 91 in ascending order and adds each one found in ParseString once, so
        ' DistinctString comes out sorted and without duplicates. For example, "AB1A" gives "1AB".
        ' Characters outside 32 to 91 are never added, and the mapping loop prints nothing for
        ' them.
        Do While II <= 91
            For I = 0 To ParseString.Length - 1
                If ParseString.Substring(I, 1) = Chr(II) Then
                    DistinctString = DistinctString + ParseString.Substring(I, 1)
                    Exit For
                End If
            Next I
            II = II + 1
        Loop

        ' Val gives 0 for a non-numeric stored value. Only an empty value falls back to 50.
        If WorkingStorage.GetCharVal(SerialDelay2) <> "" Then
            Starter.SerialPortDelay = Val(WorkingStorage.GetCharVal(SerialDelay2))
        Else
            Starter.SerialPortDelay = 50
        End If
        SetSerial.SetTheSerialBuffer(Chr(27) + "=" + Chr(1))
        ' The glyphs must be downloaded before the print sequence that refers to their slots.
        DefineOnlyUsedChars(ParseString, DistinctString)
        SetSerial.SetTheSerialBuffer(Chr(18) + "O" + Chr(1))
        ' Depending on the stored client name, six or three spaces come before the opening
        ' asterisk slot.
        If WorkingStorage.GetCharVal(ClientName) = "BURNABY" Then
            SetSerial.SetTheSerialBuffer("      ")
            SetSerial.SetTheSerialBuffer(Chr(176))
        Else
            SetSerial.SetTheSerialBuffer("   ")
            SetSerial.SetTheSerialBuffer(Chr(176))
        End If

        ' Sends 177 plus the character's index in DistinctString. For "AB1A" with DistinctString
        ' "1AB", the codes are 178, 179, 177, 178, and the asterisk slot 176 is sent before and
        ' after them.
        For I = 0 To ParseString.Length - 1
            For II = 0 To DistinctString.Length - 1
                If ParseString.Substring(I, 1) = DistinctString.Substring(II, 1) Then
                    SetSerial.SetTheSerialBuffer(Chr(177 + II))
                End If
            Next II
        Next I
        SetSerial.SetTheSerialBuffer(Chr(176))

        ' Returns the serial delay to its normal value, 30 when none is stored, once the glyph
        ' download and print are done.
        If WorkingStorage.GetCharVal(SerialDelay1) <> "" Then
            Starter.SerialPortDelay = Val(WorkingStorage.GetCharVal(SerialDelay1))
        Else
            Starter.SerialPortDelay = 30
        End If

    End Sub

    ''' <summary>
    ''' The header gives the slot range being defined, from 176 to 176 plus the count of distinct
    ''' characters. The asterisk fills slot 176 and each distinct character fills the next slot in
    ''' turn, which matches the 177 plus index codes used by HorizontalCode39. An empty ParseString
    ''' gives the range 176 to 176, with the asterisk only.
    ''' </summary>
    Sub DefineOnlyUsedChars(ByVal ParseString As String, ByVal DistinctChars As String)
        SetSerial.SetTheSerialBuffer(Chr(18) + "P" + Chr(176) + Chr(DistinctChars.Length + 176) + Chr(24) + Chr(24))
        SetSerial.SetTheSerialBuffer(HorizontalCode39Asterisk)

        Dim I As Integer = 0
        For I = 0 To DistinctChars.Length - 1
            ' Characters are sent in DistinctString order, so the slot that receives each glyph is
            ' decided by its position in that string.
            Select Case DistinctChars.Substring(I, 1)
                Case " "
                    SetSerial.SetTheSerialBuffer(HorizontalCode39Space)
                Case "0"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39Zero)
                Case "1"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39One)
                Case "2"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39Two)
                Case "3"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39Three)
                Case "4"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39Four)
                Case "5"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39Five)
                Case "6"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39Six)
                Case "7"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39Seven)
                Case "8"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39Eight)
                Case "9"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39Nine)
                Case "A"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39A)
                Case "B"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39B)
                Case "C"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39C)
                Case "D"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39D)
                Case "E"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39E)
                Case "F"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39F)
                Case "G"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39G)
                Case "H"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39H)
                Case "I"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39I)
                Case "J"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39J)

                Case "K"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39K)
                Case "L"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39L)
                Case "M"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39M)
                Case "N"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39N)
                Case "O"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39O)
                Case "P"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39P)
                Case "Q"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39Q)
                Case "R"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39R)
                Case "S"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39S)
                Case "T"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39T)

                Case "U"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39U)
                Case "V"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39V)
                Case "W"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39W)
                Case "X"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39X)
                Case "Y"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39Y)
                Case "Z"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39Z)
                Case "-"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39Dash)
                Case "."
                    SetSerial.SetTheSerialBuffer(HorizontalCode39Period)
                Case "$"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39Dollar)
                Case "/"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39Slash)
                Case "+"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39Plus)
                Case "%"
                    SetSerial.SetTheSerialBuffer(HorizontalCode39Percent)
            End Select
        Next I
    End Sub

End Module


Module BootRoutines

    ''' <summary>
    ''' Returns 1 when the plate's record is found and 2 otherwise. The function is declared without
    ''' As, so the Integer comes back as Object. Occurance picks which 13-character record to read
    ''' from the matched data.
    ''' </summary>
    Function GetBootList(ByVal VariableVal As String, ByVal SearchComplete As Integer, ByVal Occurance As Integer)
        Dim RecordReturned As String
        Dim PlateBeingChecked As String = ""
        Dim SearchStatus As String
        Dim ValInTable As String = ""
        Dim ResultOfFunction As Integer
        Dim SearchString As String

        SearchStatus = ""
        ' A result of 2 together with OnBootListVal "NO" is what a caller sees whenever no record
        ' is returned.
        ResultOfFunction = 2        'Default to no data found, as this is the only way to regain system.
        SearchString = ""
        WorkingStorage.StoreCharVal(OnBootListVal, "NO")
        PlateBeingChecked = VariableVal

        If SearchComplete = 1 Then
            ' On the first check the key is padded to 11 characters, but the length passed to the
            ' search is still the unpadded plate length.
            PlateBeingChecked = PlateBeingChecked.PadRight(11, " ")
        End If
        SearchString = SearchData.FindValueInRecord(PlateBeingChecked, VariableVal.Length, "allboot.a")

        ' On a miss the plate is stored with a clear message whose wording depends on the menu
        ' program.
        If SearchString = "NIF" Then ' Not found in boot file
            WorkingStorage.StoreCharVal(PrintBootListPlateVal, VariableVal)
            If WorkingStorage.GetCharVal(MenuProgramVal) = "PERMIT" Then
                WorkingStorage.StoreCharVal(PrintBootListReasonVal, ">" + "PERMIT CLEAR" + "<")
            Else
                WorkingStorage.StoreCharVal(PrintBootListReasonVal, ">" + "PLATE CLEAR" + "<")
            End If
        Else
            If Occurance > 1 Then
                ' Record n starts at (n - 1) * 13. For example, Occurance 3 reads characters 26 to
                ' 38, so the data must be at least 39 long. A shorter result returns 2 before any
                ' plate or YES is stored.
                If ((Occurance - 1) * 13) + 13 > SearchString.Length Then        'Not in the list. However, dont want to do the (12,1)s below.
                    Return ResultOfFunction
                End If
                RecordReturned = SearchString.Substring((Occurance - 1) * 13, 13)
            Else
                ' Expects at least one full 13-character record when the search does not return
                ' "NIF".
                RecordReturned = SearchString.Substring(0, 13)
            End If
            ' The 13th character of the record is the reason code passed to SeekTheReason.
            ValInTable = RecordReturned.Substring(12, 1)
            WorkingStorage.StoreCharVal(PrintBootListPlateVal, VariableVal)
            WorkingStorage.StoreCharVal(OnBootListVal, "YES")
            ' Only the first check sets the reason text. Later occurrences leave the reason from
            ' the first check in place.
            If SearchComplete = 1 Then          'If on the first plate check, then do the reason code.
                SeekTheReason(ValInTable)
            End If
            ResultOfFunction = 1
        End If

        Return ResultOfFunction
    End Function

    ''' <summary>
    ''' Sets PrintBootListReasonVal from the "reason.t" line that matches the code, or to "UNKNOWN
    ''' REASON" when the search returns "NIF".
    ''' </summary>
    Sub SeekTheReason(ByVal ReasonPassed As String)
        Dim SearchReturn As String = ""

        SearchReturn = SearchData.FindRecordLine(ReasonPassed, ReasonPassed.Length, "reason.t")
        If SearchReturn = "NIF" Then
            WorkingStorage.StoreCharVal(PrintBootListReasonVal, "UNKNOWN REASON")
        Else
            ' Drops the first character of the found line and stores the rest as the reason text.
            WorkingStorage.StoreCharVal(PrintBootListReasonVal, SearchReturn.Substring(1))
        End If
    End Sub

End Module
