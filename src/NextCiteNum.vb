''' <summary>
''' Issues citation numbers from the range held in the first record of \dordalia\dordalia.j.
''' GetNextCitationNumber reads the prefix, the current and ending citations and the check-digit
''' type from fixed columns and returns True when the range is used up. Otherwise it stores the
''' number that ValidateCheckDigit builds for the given offset and returns False.
''' AutoCitationMaintenance requests a maintenance page for this unit from the current server
''' address and shows the reply.
''' </summary>
Module NextCiteNum
    Public Function GetNextCitationNumber(ByVal AddHowMany As Integer)
        Dim DordaliaJLine As String = ""

        Dim CurrentCitation As String = ""
        Dim NewCitation = ""
        Dim CitePrefix As String = ""
        Dim EndingCitation As String
        Dim CheckDigitType As String = ""
        EndingCitation = ""
        DordaliaJLine = ""

        DordaliaJLine = SearchData.GetRecordNumberNoLength("\dordalia\dordalia.j", 1)

        ' Zero-based columns: prefix 32-33, check-digit type 43-45, current citation 113-120 and
        ' ending citation 121-128.
        CitePrefix = DordaliaJLine.Substring(32, 2)

        CurrentCitation = DordaliaJLine.Substring(113, 8)
        CheckDigitType = DordaliaJLine.Substring(43, 3)

        EndingCitation = DordaliaJLine.Substring(121, 8)

        StoreCharVal(PrintPrefixVal, CitePrefix)

        ' Only the first seven characters are compared, so the check digit is ignored. On this
        ' early return, nothing but the prefix has been stored.
        If Val(CurrentCitation.Substring(0, 7)) >= Val(EndingCitation.Substring(0, 7)) Then
            Return True
        End If

        NewCitation = ValidateCheckDigit(CurrentCitation, CheckDigitType, AddHowMany)

        ' An offset of 0 sets the citation to print; any other offset sets the next citation
        ' instead.
        If AddHowMany = 0 Then
            StoreCharVal(PrintCitationVal, NewCitation)
        Else
            StoreCharVal(NextCitationVal, NewCitation)
        End If

        StoreCharVal(PrintLastCitationVal, EndingCitation)

        Return False

    End Function

    Public Function ValidateCheckDigit(ByVal CitationPassed As String, ByVal CDType As String, ByVal AddHowMany As Integer)

        Dim CiteNum As Integer = 0
        Dim StringCiteNum As String = ""
        Dim CheckDigit As Integer
        CheckDigit = 0

        Dim StringCheckDigit As String = ""

        Dim overall As String = ""

        ' Type 7 followed by two spaces adds the offset to the first seven digits and appends the
        ' number mod 7. For 0001234 with offset 1, 1235 mod 7 is 3, which gives 00012353.
        If CDType = "7  " Then
            CiteNum = Val(CitationPassed.Substring(0, 7))
            CiteNum = CiteNum + AddHowMany


            CheckDigit = CiteNum Mod 7

            StringCiteNum = CiteNum.ToString
            StringCiteNum = StringCiteNum.PadLeft(7, "0")

            StringCiteNum = StringCiteNum + CheckDigit.ToString

            Return StringCiteNum

        ElseIf GetCharVal(ClientName) = "VAIL" Then
            CiteNum = Val(CitationPassed.Substring(0, 7))
            CiteNum = CiteNum + AddHowMany
            CheckDigit = CiteNum Mod 11

            If CheckDigit = 10 Then
                StringCheckDigit = "X"
            ElseIf CheckDigit = 11 Then
                StringCheckDigit = "0"
            Else
                StringCheckDigit = CheckDigit.ToString
            End If

            StringCiteNum = CiteNum.ToString

            StringCiteNum = StringCiteNum.PadLeft(7, "0")

            StringCiteNum = StringCiteNum + StringCheckDigit

            Return StringCiteNum

        ElseIf CDType = "11O" Then
            CiteNum = Val(CitationPassed.Substring(1, 6))
            CiteNum = CiteNum + AddHowMany
            CheckDigit = CiteNum Mod 11

            CheckDigit = 11 - CheckDigit

            If CheckDigit = 10 Then
                StringCheckDigit = "X"
            ElseIf CheckDigit = 11 Then
                StringCheckDigit = "0"
            Else
                StringCheckDigit = CheckDigit.ToString
            End If

            StringCiteNum = CiteNum.ToString

            StringCiteNum = StringCiteNum.PadLeft(6, "0")
            overall = CitationPassed.Substring(0, 1)
            overall = overall + StringCiteNum + StringCheckDigit

            Return overall
        Else
            ' Any other type treats all eight characters as one number with no check digit, so
            ' 00001234 with offset 2 becomes 00001236.
            overall = Val(CitationPassed)
            overall = overall + AddHowMany
            overall = overall.PadLeft(8, "0")

            Return overall
        End If
    End Function

    Public Function AutoCitationMaintenance()

        Dim OurReturnCode As String = ""

        Dim SendIt As String = ""

        SendIt = "http://" + CurrentIpAddress.Trim() + "/CiteMaint.asp?UnitNumber=" + GetCharVal(PrintUnitNumber)


        ' The reply text is shown as it is, and True is returned whatever it says.
        OurReturnCode = HTTPFileTransfer.HTTPGetPageContent(SendIt)

        MsgBox(OurReturnCode)

        Return True


    End Function

End Module
