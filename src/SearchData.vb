''' <summary>
''' Looks up and steps through text records held in files under the \DORDALIA folder, returning
''' "NIF" when a search finds nothing and "ERROR" or "Error" when a record cannot be read.
''' FindRecordLine and FindValueInRecord scan a file line by line. SearchVBootT and SearchPInfo
''' binary-search files of fixed-length records (14 and 18 bytes); they take the record count from
''' GetFileSize and read each probe through GetRecordNumber. The RecordPointer variable is shared:
''' FindRecordLine sets it to the matched line, and the two scroll functions move it one line at a
''' time, wrapping at either end of the file.
''' </summary>
Module SearchData
    Function FindRecordLine(ByVal SearchedString As String, ByVal CharactersToSearch As Integer, ByVal FileName As String)
        Dim ALine As String
        Dim LinePointer As Integer = 1
        ' "NIF" stays the result on every early exit and whenever no line matches.
        FindRecordLine = "NIF"
        If System.IO.Directory.Exists("\DORDALIA") = True Then
        Else
            Exit Function
        End If
        If System.IO.File.Exists("\DORDALIA\" & FileName) = True Then
        Else
            Exit Function
        End If
        Using sr As New IO.StreamReader("\DORDALIA\" & FileName)
            Do
                ALine = sr.ReadLine()
                ' In VB, comparing to Nothing is true for both a null and an empty string, so
                ' blank lines are skipped but still counted in LinePointer.
                If ALine = Nothing Then
                Else
                    ' A line must be strictly longer than the key width, so a line exactly
                    ' CharactersToSearch long never matches.
                    If ALine.Length > CharactersToSearch Then
                        ' The key is space-padded to the width, so "AB" with width 5 is compared
                        ' as "AB   " against the line's first five characters; a key longer than
                        ' the width is not shortened and so never matches.
                        If SearchedString.PadRight(CharactersToSearch, " ") = ALine.Substring(0, CharactersToSearch) Then
                            FindRecordLine = ALine
                            ' This stores the 1-based line number of the match, which later calls
                            ' to ScrollUpThroughFile and ScrollDownThroughFile start from.
                            RecordPointer = LinePointer
                            Exit Do
                        End If
                    End If
                End If
                LinePointer = LinePointer + 1
            Loop Until ALine Is Nothing
            sr.Close()
        End Using

    End Function
    ''' <summary>
    ''' Copies Reprint.txt into numbered slots through StoreCharVal, starting at slot 1, and writes
    ''' empty lines as "".
    ''' </summary>
    Sub ReadReprintFile()
        Dim ALine As String
        Dim LinePointer As Integer = 1
        If System.IO.File.Exists("\DORDALIA\Reprint.txt") = True Then
        Else
            Exit Sub
        End If
        Using sr As New IO.StreamReader("\DORDALIA\Reprint.txt")
            Do
                ALine = sr.ReadLine()
                If ALine = Nothing Then
                    StoreCharVal(LinePointer, "")
                Else
                    StoreCharVal(LinePointer, ALine)
                End If
                LinePointer = LinePointer + 1
            Loop Until ALine Is Nothing Or LinePointer = 500
            sr.Close()
        End Using

    End Sub
    Function FindValueInRecord(ByVal SearchedString As String, ByVal CharactersToSearch As Integer, ByVal FileName As String)
        Dim LineStart As Integer = 0
        Dim ALine As String
        FindValueInRecord = "NIF"
        If System.IO.Directory.Exists("\DORDALIA") = True Then
        Else
            Exit Function
        End If
        If System.IO.File.Exists("\DORDALIA\" & FileName) = True Then
        Else
            Exit Function
        End If
        Using sr As New IO.StreamReader("\DORDALIA\" & FileName)
            Do
                ALine = sr.ReadLine()
                If ALine = Nothing Then
                Else
                    ' CharactersToSearch acts here only as a minimum line length; the key itself
                    ' may be found at any position.
                    If ALine.Length > CharactersToSearch Then
                        LineStart = ALine.IndexOf(SearchedString)
                        If LineStart >= 0 Then
                            ' Lines under 140 characters return everything from the match onward,
                            ' and longer lines return at most 120 characters. For example, in a
                            ' 200-character line a match at 50 gives 120 characters, and a match
                            ' at 100 gives the remaining 100.
                            If ALine.Length < 140 Then
                                FindValueInRecord = ALine.Substring(LineStart)
                            Else
                                If ALine.Length - LineStart >= 120 Then
                                    FindValueInRecord = ALine.Substring(LineStart, 120)
                                Else
                                    FindValueInRecord = ALine.Substring(LineStart, ALine.Length - LineStart)
                                End If
                            End If
                            Exit Do
                        End If
                    End If
                End If
            Loop Until ALine Is Nothing

            sr.Close()
        End Using
    End Function
    ''' <summary>
    ''' Takes a full path, unlike the search functions, which prefix \DORDALIA\ themselves.
    ''' </summary>
    Function DoesFileExist(ByVal FileName As String)
        If System.IO.File.Exists(FileName) = True Then
            DoesFileExist = True
        Else
            DoesFileExist = False
        End If
    End Function
    Function SearchVBootT(ByVal SearchedString As String, ByVal CharactersToSearch As Integer, ByVal FileName As String)
        Dim CurrentRecord As String = ""
        Dim LowPoint, HighPoint As Integer
        LowPoint = 0
        SearchVBootT = "NIF"
        If System.IO.Directory.Exists("\DORDALIA") = True Then
        Else
            Exit Function
        End If
        If System.IO.File.Exists("\DORDALIA\" & FileName) = True Then
        Else
            Exit Function
        End If
        ' Each record counts as 14 bytes including its line terminator, so the file must have that
        ' fixed layout and be sorted.
        Dim FileSize As Integer = GetFileSize("\DORDALIA\" & FileName)
        If FileSize < 14 Then
            Exit Function
        End If
        ' Dividing with / and assigning to Integer rounds the quotient: a 140-byte file gives 10
        ' records, and the first probe is record 5.
        Dim NumberOfRecords As Integer = FileSize / 14
        Dim MidPoint As Integer
        Dim CompletedSort As Boolean = False
        MidPoint = Int(Round((NumberOfRecords / 2), 0))
        Dim RecordRead As String = ""
        Dim TicketHolder As Integer = 0
        Dim LastMidPoint As Integer = 0
        Dim HighPointTest As Integer = NumberOfRecords
        Do
            RecordRead = GetRecordNumber("\DORDALIA\" & FileName, MidPoint, 14)
            ' A hit only needs the record to start with the key, so the key may be shorter than
            ' the record.
            If SearchedString = RecordRead.Substring(0, SearchedString.Length) Then
                SearchVBootT = RecordRead
                Exit Do
            End If
            ' This uses VB string ordering, so the file must be sorted in that same order for the
            ' halving to converge.
            If SearchedString < RecordRead Then
                HighPointTest = MidPoint
                ' Example: with LowPoint 0 and HighPointTest 10, a key below record 5 gives a next
                ' probe of Round(2.5) + 0 = 3, because Round rounds halves up.
                MidPoint = Int(Round((HighPointTest - LowPoint) / 2, 0) + LowPoint)
            Else
                LowPoint = MidPoint
                MidPoint = Int(Round((HighPointTest - LowPoint) / 2, 0) + LowPoint)
            End If

            ' When a probe repeats, the search can make no more progress, so it ends and leaves
            ' "NIF" as the result.
            If LastMidPoint = MidPoint Then
                CompletedSort = True
            Else
                LastMidPoint = MidPoint
            End If
        Loop Until CompletedSort = True

    End Function
    Function SearchPInfo(ByVal SearchedString As String, ByVal CharactersToSearch As Integer, ByVal FileName As String)
        Dim CurrentRecord As String = ""
        Dim LowPoint, HighPoint As Integer
        LowPoint = 0
        SearchPInfo = "NIF"
        ' While the ClientName slot holds "READING", the lookup gives up at once and returns
        ' "NIF".
        If GetCharVal(ClientName) = "READING" Then
            Exit Function
        End If
        If System.IO.Directory.Exists("\DORDALIA") = True Then
        Else
            Exit Function
        End If
        If System.IO.File.Exists("\DORDALIA\" & FileName) = True Then
        Else
            Exit Function
        End If
        Dim FileSize As Integer = GetFileSize("\DORDALIA\" & FileName)
        If FileSize < 18 Then
            Exit Function
        End If
        ' Same scheme as SearchVBootT, but with 18-byte records: a 180-byte file gives 10 records.
        Dim NumberOfRecords As Integer = FileSize / 18
        Dim MidPoint As Integer
        Dim CompletedSort As Boolean = False
        MidPoint = Int(Round((NumberOfRecords / 2), 0))
        Dim RecordRead As String = ""
        Dim TicketHolder As Integer = 0
        Dim LastMidPoint As Integer = 0
        Dim HighPointTest As Integer = NumberOfRecords
        Do
            RecordRead = GetRecordNumber("\DORDALIA\" & FileName, MidPoint, 18)
            If SearchedString = RecordRead.Substring(0, SearchedString.Length) Then
                SearchPInfo = RecordRead
                Exit Do
            End If
            If SearchedString < RecordRead Then
                HighPointTest = MidPoint
                MidPoint = Int(Round((HighPointTest - LowPoint) / 2, 0) + LowPoint)
            Else
                LowPoint = MidPoint
                MidPoint = Int(Round((HighPointTest - LowPoint) / 2, 0) + LowPoint)
            End If

            If LastMidPoint = MidPoint Then
                CompletedSort = True
            Else
                LastMidPoint = MidPoint
            End If
        Loop Until CompletedSort = True

    End Function

    ''' <summary>
    ''' Rounds halves upward by scaling to one extra digit and testing it: Round(2.5, 0) gives 25,
    ''' whose last digit 5 yields 3, while Round(2.4, 0) gives 24, which yields 2.
    ''' </summary>
    Function Round(ByVal d As Decimal, ByVal decimals As Integer) As Decimal
        d = d * 10 ^ (decimals + 1)
        If d Mod 10 >= 5 Then
            Round = Math.Floor(d / 10 + 1) / 10 ^ decimals
        Else
            Round = Math.Floor(d / 10) / 10 ^ decimals
        End If
    End Function

    ''' <summary>
    ''' RecordNo is 1-based, and every record must be exactly LineLength bytes for the seek to land
    ''' on a record start.
    ''' </summary>
    Function GetRecordNumber(ByVal FileName As String, ByVal RecordNo As Integer, ByVal LineLength As Integer)
        If System.IO.File.Exists(FileName) = True Then
        Else
            Return "ERROR"
        End If
        Dim ALine As String = "ERROR"
        Dim AFileStream As New IO.StreamReader(FileName)
        Dim FileLength As Integer = AFileStream.BaseStream.Length
        Dim NumberOfLines As Integer = FileLength / LineLength
        ' Asking for a record past the count derived from the file length returns "ERROR" before
        ' any seek.
        If RecordNo > NumberOfLines Then
            AFileStream.Close()
            Return "ERROR"
        End If
        ' Record 3 of a 14-byte-record file starts at byte (3 - 1) * 14 = 28; ReadLine then reads
        ' up to the terminator.
        AFileStream.BaseStream.Seek((RecordNo - 1) * LineLength, IO.SeekOrigin.Begin)
        ALine = AFileStream.ReadLine
        If ALine = Nothing Then
            AFileStream.Close()
            Return "Error"
        End If
        AFileStream.Close()
        GetRecordNumber = ALine

    End Function

    ''' <summary>
    ''' Finds the record by reading lines in sequence up to number RecordNo, so the lines may have
    ''' any length.
    ''' </summary>
    Function GetRecordNumberNoLength(ByVal FileName As String, ByVal RecordNo As Integer)

        If System.IO.File.Exists(FileName) = True Then
        Else
            Return "ERROR"
        End If
        Dim ALine As String = "ERROR"
        Dim LineCounter As Integer = 0

        Dim AFileStream As New IO.StreamReader(FileName)
        Do
            ALine = AFileStream.ReadLine()
            LineCounter = LineCounter + 1
        Loop Until LineCounter = RecordNo
        ' Reading past the end leaves ALine null, which returns "Error".
        If ALine = Nothing Then
            AFileStream.Close()
            Return "Error"
        End If
        AFileStream.Close()
        GetRecordNumberNoLength = ALine


    End Function


    ''' <summary>
    ''' Gives the length in bytes, or 0 for a missing file; both binary searches treat 0 as too
    ''' small and return "NIF".
    ''' </summary>
    Function GetFileSize(ByVal FileName As String)
        If System.IO.File.Exists(FileName) = True Then
        Else
            Return 0
        End If
        Dim FileLength As Integer = 0
        Dim AFileStream As New IO.StreamReader(FileName)
        FileLength = AFileStream.BaseStream.Length
        AFileStream.Close()
        Return FileLength
    End Function

    Function ScrollUpThroughFile(ByVal FileName As String)
        If System.IO.File.Exists(FileName) = True Then
            RecordPointer = RecordPointer + 1
        Else
            Return "ERROR"
        End If
        Dim ALine As String = "ERROR"
        Dim LineCounter As Integer = (0)
        Dim AFileStream As IO.StreamReader
        Dim CheckedLine As String = ""
        AFileStream = New IO.StreamReader(FileName)
        Do
            ALine = AFileStream.ReadLine()
            LineCounter = LineCounter + 1
            If AFileStream.Peek < 0 Then
                RecordPointer = 0
                Exit Do
            End If
        Loop Until LineCounter = RecordPointer
        ' An empty or one-character line sends the reader back to the first line.
        ' DiscardBufferedData is needed here because otherwise ReadLine would keep reading from
        ' text buffered before the seek.
        If ALine = Nothing OrElse ALine.Length <= 1 Then
            AFileStream.BaseStream.Seek(0, IO.SeekOrigin.Begin)
            AFileStream.DiscardBufferedData()
            ALine = AFileStream.ReadLine()
        End If
        If ALine = Nothing Then
            AFileStream.Close()
            Return "Error"
        End If
        AFileStream.Close()
        Return ALine
    End Function

    Function ScrollDownThroughFile(ByVal FileName As String)
        If System.IO.File.Exists(FileName) = True Then
            RecordPointer = RecordPointer - 1
        Else
            Return "ERROR"
        End If
        Dim ALine As String = "ERROR"
        Dim LineCounter As Integer = (0)
        Dim AFileStream As IO.StreamReader
        Dim CheckedLine As String = ""
        Dim AStream As New IO.StreamReader(FileName)
        ' Stepping back past the first line wraps to the last line: the pointer becomes the line
        ' number of the last line longer than one character.
        If RecordPointer <= 0 Then
            RecordPointer = 0
            Do
                CheckedLine = AStream.ReadLine()
                LineCounter = LineCounter + 1
                ' This parses as (CheckedLine = Nothing) = False, so it accepts only lines that
                ' are not null or empty and are longer than one character.
                If CheckedLine = Nothing = False AndAlso CheckedLine.Length > 1 Then
                    RecordPointer = LineCounter
                End If

            Loop Until AStream.Peek < 0
            ' The counter is reset so that the second pass below counts lines from 1 again.
            LineCounter = 0

        End If
        AStream.Close()
        ' A fresh reader is opened because the first one may have been read to the end while
        ' finding the wrap target.
        AFileStream = New IO.StreamReader(FileName)
        Do
            ALine = AFileStream.ReadLine()
            LineCounter = LineCounter + 1
        Loop Until LineCounter >= RecordPointer
        If ALine = Nothing Then
            AFileStream.Close()
            Return "Error"
        End If
        AFileStream.Close()
        Return ALine
    End Function
End Module
