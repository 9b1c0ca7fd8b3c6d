' Keeps a dated, fixed-width honor file. ExpandHonorList creates it with a header record and one
' record per space, writing each line through SaveToFile, and HowManyPasses reads the first record
' back to find which of its twenty slots is the first still blank. Each record holds a
' five-character lot code, the stored date (read back as six characters), a four-digit space
' number (0000 in the header) and twenty eight-character slots, each four blanks followed by 0000.
' HowManyPasses saves the file name it is given, so later calls with an empty name, and
' ExpandHonorList, use that saved name.
Imports System.IO


Module IOHonorFile
    Public Function HowManyPasses(ByVal HonorFileName As String)
        Dim RecToFind As String
        Dim WhereAreWe As Integer = 0
        Dim TodayDate As String = ""
        Dim FileDate As String

        RecToFind = ""
        TodayDate = ""
        FileDate = ""

        If HonorFileName = "" Then
            RecToFind = SearchData.GetRecordNumberNoLength(GetCharVal(HonorFileNameVal), 1)
        Else
            RecToFind = SearchData.GetRecordNumberNoLength(HonorFileName, 1)
            StoreCharVal(HonorFileNameVal, HonorFileName)
        End If

        ' A failed lookup returns 0, the same value as a record with no slot used.
        If RecToFind = "ERROR" Then
            Return 0
        End If

        ' In MULTI mode a record dated another day is still scanned unless the saved time is above
        ' 600; a saved time of 0545 gives Val 545 and falls through to the slot scan, while 0615
        ' returns 20.
        If GetCharVal(HonorMultiDays) = "MULTI" Then
            GetDateTime()
            TodayDate = GetCharVal(SaveDateVal)
            ' Characters 6 to 11 follow the five-character lot code, which is where
            ' ExpandHonorList writes the date.
            FileDate = Mid(RecToFind, 6, 6)
            If TodayDate <> FileDate Then
                Dim TimeNow As String = ""
                TimeNow = GetCharVal(SaveTimeVal)
                If Val(TimeNow) > 600 Then
                    Return 20
                End If
            End If
        Else
            GetDateTime()
            TodayDate = GetCharVal(SaveDateVal)

            FileDate = Mid(RecToFind, 6, 6)

            If TodayDate <> FileDate Then
                Return 20
            End If
        End If

        ' Slot k's blank field starts at 16 + 8k, because the lot code, date and space number fill
        ' characters 1 to 15 and each slot is four blanks plus four digits. With slots 0 and 1
        ' filled, the test at 32 matches first and the result is 2.
        If (Mid(RecToFind, 16, 4) = "    ") Then
            WhereAreWe = 0
            Return WhereAreWe
        ElseIf (Mid(RecToFind, 24, 4) = "    ") Then
            WhereAreWe = 1
            Return WhereAreWe
        ElseIf (Mid(RecToFind, 32, 4) = "    ") Then
            WhereAreWe = 2
            Return WhereAreWe
        ElseIf (Mid(RecToFind, 40, 4) = "    ") Then
            WhereAreWe = 3
            Return WhereAreWe
        ElseIf (Mid(RecToFind, 48, 4) = "    ") Then
            WhereAreWe = 4
            Return WhereAreWe
        ElseIf (Mid(RecToFind, 56, 4) = "    ") Then
            WhereAreWe = 5
            Return WhereAreWe
        ElseIf (Mid(RecToFind, 64, 4) = "    ") Then
            WhereAreWe = 6
            Return WhereAreWe
        ElseIf (Mid(RecToFind, 72, 4) = "    ") Then
            WhereAreWe = 7
            Return WhereAreWe
        ElseIf (Mid(RecToFind, 80, 4) = "    ") Then
            WhereAreWe = 8
            Return WhereAreWe
        ElseIf (Mid(RecToFind, 88, 4) = "    ") Then
            WhereAreWe = 9
            Return WhereAreWe
        ElseIf (Mid(RecToFind, 96, 4) = "    ") Then
            WhereAreWe = 10
            Return WhereAreWe
        ElseIf (Mid(RecToFind, 104, 4) = "    ") Then
            WhereAreWe = 11
            Return WhereAreWe
        ElseIf (Mid(RecToFind, 112, 4) = "    ") Then
            WhereAreWe = 12
            Return WhereAreWe
        ElseIf (Mid(RecToFind, 120, 4) = "    ") Then
            WhereAreWe = 13
            Return WhereAreWe
        ElseIf (Mid(RecToFind, 128, 4) = "    ") Then
            WhereAreWe = 14
            Return WhereAreWe
        ElseIf (Mid(RecToFind, 136, 4) = "    ") Then
            WhereAreWe = 15
            Return WhereAreWe
        ElseIf (Mid(RecToFind, 144, 4) = "    ") Then
            WhereAreWe = 16
            Return WhereAreWe
        ElseIf (Mid(RecToFind, 152, 4) = "    ") Then
            WhereAreWe = 17
            Return WhereAreWe
        ElseIf (Mid(RecToFind, 160, 4) = "    ") Then
            WhereAreWe = 18
            Return WhereAreWe
        ElseIf (Mid(RecToFind, 168, 4) = "    ") Then
            WhereAreWe = 19
            Return WhereAreWe
        Else
            WhereAreWe = 20
        End If

        Return WhereAreWe

    End Function


    Public Function ExpandHonorList(ByVal LotCode As String)
        Dim NumberOfSpaces As Integer = 0
        Dim FirstSpaceNumber As Integer = 0
        Dim FillerPrint As String = ""

        Dim TicketDateTime As String = ""
        Dim TempWrite As String = ""

        Dim Looper As Integer
        Dim FirstTime As Integer
        Dim HonorFileName As String

        HonorFileName = ""
        Looper = 0
        FirstTime = 0

        HonorFileName = GetCharVal(HonorFileNameVal)

        NumberOfSpaces = Val(GetCharVal(SaveHBoxSpacesVal))
        StoreLongVal(NumberOfSpacesVal, NumberOfSpaces) ' Original Honor List Entry
        FirstSpaceNumber = Val(GetCharVal(SaveHBoxEBirdTimeVal))
        ' A start below 1 is raised to 1, and so is a missing value, which Val reads as 0.
        If FirstSpaceNumber < 1 Then
            FirstSpaceNumber = 1
        End If
        StoreLongVal(NumStartSpaceVal, FirstSpaceNumber) ' The first space number

        ' Get Date
        Dim SpaceNumber As Integer = 0

        ' An existing file is left untouched, so a second call appends no duplicate records,
        ' though the counts stored above are still updated.
        If File.Exists(HonorFileName) Then
            Return 0
        End If

        GetDateTime()

        ' Runs NumberOfSpaces times: for 3 spaces starting at 5 it writes records 0005, 0006 and
        ' 0007 after the header. With zero spaces the body never runs, so not even the header is
        ' written.
        For SpaceNumber = FirstSpaceNumber To (NumberOfSpaces + FirstSpaceNumber) - 1
            ' The header record, with space number 0000, is written once, just before the first
            ' space's record.
            If FirstTime = 0 Then
                TempWrite = LotCode.PadRight(5)
                TempWrite = TempWrite + GetCharVal(SaveDateVal)
                TempWrite = TempWrite + "0000" & _
                       "    0000    0000    0000    0000    0000" & _
                       "    0000    0000    0000    0000    0000" & _
                       "    0000    0000    0000    0000    0000" & _
                       "    0000    0000    0000    0000    0000"
                FirstTime = 1
                SaveToFile(HonorFileName, TempWrite)
            End If

            TempWrite = LotCode.PadRight(5)
            TempWrite = TempWrite + GetCharVal(SaveDateVal)
            ' Pads the space number to four digits with zeros, the same width as the header's
            ' 0000.
            TempWrite = TempWrite + SpaceNumber.ToString.PadLeft(4, CType("0", Char))
            TempWrite = TempWrite + "    0000    0000    0000    0000    0000" & _
                   "    0000    0000    0000    0000    0000" & _
                   "    0000    0000    0000    0000    0000" & _
                   "    0000    0000    0000    0000    0000"

            SaveToFile(HonorFileName, TempWrite)
        Next SpaceNumber
        Return 0
    End Function

    Public Function SaveToFile(ByVal FileName As String, ByVal WriteThis As String)
        Dim HonorFolder As String = ""
        Dim WriteDone As Boolean = False

        ' Only this fixed folder is tested, not the folder named in FileName; if the folder is
        ' missing, nothing is written and False is returned.
        HonorFolder = "\dordalia\WHBox\"

        If Directory.Exists(HonorFolder) Then
            ' Appends to an existing file or else creates it, writing exactly one line either way.
            If File.Exists(FileName) Then
                Dim objWriteFile3 As StreamWriter = File.AppendText(FileName)

                objWriteFile3.WriteLine(WriteThis)

                objWriteFile3.Flush()
                objWriteFile3.Close()
            Else
                Using objWriteFile As New StreamWriter(FileName)
                    objWriteFile.WriteLine(WriteThis)

                    objWriteFile.Flush()
                    objWriteFile.Close()
                End Using
            End If
            WriteDone = True
        End If

        Return WriteDone
    End Function

End Module
