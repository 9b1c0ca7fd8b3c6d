Module SaveTicket

    ''' <summary>
    ''' This appends one fixed-width record to ticket.r, snapshots storage for reprint, adds tagged
    ''' detail lines to addi.r and advances the stored citation number. It always returns 0.
    ''' </summary>
    Function SaveTickFile()
        Dim cRecord As String = ""
        Dim cCitation As String = ""

        NextCiteNum.GetNextCitationNumber(0)

        If WorkingStorage.GetCharVal(ClientName) = "RICHMOND" And WorkingStorage.GetCharVal(FootBallFlagVal) = "1" Then
            WorkingStorage.StoreCharVal(PrintPermitVal, WorkingStorage.GetCharVal(PrintPlateVal))
            ' Define towed citation number: 
            '  First 2 digits = seq # of tow driver "DW" seq #
            '  2nd 2 digits = seq # of fined officer id
            Dim cTowPlate As String = ""
            cTowPlate = WorkingStorage.GetCharVal(PrintDateVal)
            ' The result is "TOW-" plus characters 1-2 and 9-10 of slot 43. For example,
            ' "1234567890" gives "TOW-1290". Slot 43 needs at least 10 characters or Substring
            ' throws. The 8-character result exactly fills the plate field at columns 39-46.
            cTowPlate = "TOW-" + cTowPlate.Substring(0, 2) + cTowPlate.Substring(8, 2)
            WorkingStorage.StoreCharVal(SavePlateVal, cTowPlate)
        End If

        cCitation = WorkingStorage.GetCharVal(PrintCitationVal)
        ' Each PadRight(n) below puts the next value at zero-based column n. PadRight only adds
        ' spaces and never shortens, so a value longer than its field pushes every later field
        ' right.
        cRecord = cRecord + cCitation
        ' ---------------------1---------------------2---------------------3--
        ' Pos  Value             Data          Pos  Value           Data    Pos  Value            Data
        ' 1-7  String           Citation  #   8    String
        cRecord = cRecord.PadRight(8, " ")
        ' 8-11 String           Dept
        cRecord = cRecord + WorkingStorage.GetCharVal(PrintBeatVal)
        ' ---------------------1---------------------2---------------------3--
        ' Pos  Value             Data          Pos  Value           Data    Pos  Value Data
        ' 12-13 String          Fine          14   String Con              15-18 String Cast Lic #
        cRecord = cRecord.PadRight(12, " ")
        cRecord = cRecord + WorkingStorage.GetCharVal(PrintOfficerVal)
        ' ---------------------1---------------------2---------------------3--
        ' Pos  Value             Data          Pos  Value            Data    Pos  Value Data
        ' 19-23 String           Grnt Jur      24 String Con            25-28 String State of Dln
        cRecord = cRecord.PadRight(24, " ")
        ' This is the one place the main record is cut back. Whatever the citation, slot 38 and
        ' slot 47 put past column 24 is discarded, so slot 48 always starts at column 24.
        cRecord = cRecord.Substring(0, 24)
        cRecord = cRecord + WorkingStorage.GetCharVal(PrintBadgeVal)
        ' ---------------------1---------------------2---------------------3--
        ' Pos Value              Data           Pos  Value            Data    Pos  Value   Data
        ' 29-32  String          Lic Comp       45 String           Padding
        cRecord = cRecord.PadRight(29, " ")
        cRecord = cRecord + WorkingStorage.GetCharVal(SaveDateVal)
        ' 33-34  String Padd     Padding
        cRecord = cRecord.PadRight(35, " ")
        cRecord = cRecord + WorkingStorage.GetCharVal(SaveTimeStartVal)
        ' 35-38  String          Plate Type
        cRecord = cRecord.PadRight(39, " ")
        cRecord = cRecord + WorkingStorage.GetCharVal(SavePlateVal)
        ' 39-46  String          Lic Plate #
        cRecord = cRecord.PadRight(47, " ")
        ' 47-55  String          Dln Number
        cRecord = cRecord.PadRight(56, " ")
        ' ---------------------1---------------------2---------------------3--
        ' Pos  Value             Data          Pos  Value            Data    Pos  Value   Data
        ' 56-56 String           Exp Month     57-57 String          Exp Year   58-58   Veh Yr
        cRecord = cRecord + WorkingStorage.GetCharVal(SaveTypeVal)
        cRecord = cRecord.PadRight(57, " ")
        cRecord = cRecord + WorkingStorage.GetCharVal(SaveYearVal)
        ' 58-58 String           VehYr         59-60 String          Padding
        cRecord = cRecord.PadRight(59, " ")
        cRecord = cRecord + WorkingStorage.GetCharVal(SaveMonthVal)
        ' 61-61 String           Veh Mo        62-62 String          Padding
        cRecord = cRecord.PadRight(61, " ")
        ' This overwrites slot 14 itself, not just the record. The new value stays in working
        ' storage and goes into the reprint file.
        If WorkingStorage.GetCharVal(ClientName) = "RICHMOND" Then
            WorkingStorage.StoreCharVal(SaveStickerVal, WorkingStorage.GetCharVal(SaveDeptVal))
        End If
        cRecord = cRecord + WorkingStorage.GetCharVal(SaveStickerVal)
        ' 63-64 String          X Street      65-65 String          Padding    66-66  String  Padding
        cRecord = cRecord.PadRight(65, " ")
        cRecord = cRecord + WorkingStorage.GetCharVal(SaveMakeVal)
        ' 67-67 String          Make/Body     68-68 String          Limit      69-69   String  Lane
        cRecord = cRecord.PadRight(67, " ")
        ' 69-69 String Padding            70-70 String          Equipment Loc
        cRecord = cRecord + WorkingStorage.GetCharVal(SaveStateVal)
        ' 70-70                Lane Code     71-71 String          Lane 4            72-72 Padding
        cRecord = cRecord.PadRight(69, " ")
        cRecord = cRecord + WorkingStorage.GetCharVal(SaveColorVal)
        ' 71-71                Lane 4        72-72 String          Lane 5           73-74 char Padd
        cRecord = cRecord.PadRight(70, " ")
        cRecord = cRecord + WorkingStorage.GetCharVal(SaveColorTwoVal)
        ' 72-72 String Padding           73-73 char   Padding     74-74 char Padd  75-75   Padding
        cRecord = cRecord.PadRight(71, " ")
        cRecord = cRecord + WorkingStorage.GetCharVal(SaveBodyVal)
        cRecord = cRecord.PadRight(72, " ")
        cRecord = cRecord + WorkingStorage.GetCharVal(SaveViolateVal)
        ' 75-81 String         Padding         82-83 String         Padding
        cRecord = cRecord.PadRight(75, " ")
        ' 75-81 String         Padding         82-83 String         Padding
        cRecord = cRecord.PadRight(81, " ")
        cRecord = cRecord + WorkingStorage.GetCharVal(SaveChalkVal)
        ' 82-85 AlphaNum  Time Begin Hrs        Padding         
        cRecord = cRecord.PadRight(85, " ")
        cRecord = cRecord + WorkingStorage.GetCharVal(SaveNumberVal)
        ' Pos  Value                  Data  Pos   Value           Data    Pos  Value Data
        ' 83-88                Citn Time        88-91 AlphaNum  Time End Hrs     
        cRecord = cRecord.PadRight(91, " ")
        cRecord = cRecord + WorkingStorage.GetCharVal(SaveDirectionVal)
        ' 89-90       AlphaNum  Time End Mins    92-93           Padding
        cRecord = cRecord.PadRight(92, " ")
        cRecord = cRecord + WorkingStorage.GetCharVal(SaveStreetVal)
        ' 93-94       AlphaNum Append Shift    95-95   String         Destination      98-99  Padding
        cRecord = cRecord.PadRight(95, " ")
        cRecord = cRecord.PadRight(96, " ")
        cRecord = cRecord.PadRight(97, " ")
        cRecord = cRecord.PadRight(98, " ")
        cRecord = cRecord.PadRight(99, " ")
        cRecord = cRecord.PadRight(100, " ")
        ' Only the widest of the pads above matters, so slot 37 starts at column 100.
        cRecord = cRecord + WorkingStorage.GetCharVal(PrintMeterVal)
        ' 100-100 String             Padding         101-107
        cRecord = cRecord.PadRight(108, " ")
        ' Slot 16 starts at column 108, and the record is at least 114 characters.
        cRecord = cRecord + WorkingStorage.GetCharVal(SaveCourtVal)
        ' 108-113     CharNum     MPH                114-120    Padding
        cRecord = cRecord.PadRight(114, " ")

        ' Windows file names ignore case, so "Ticket.r" and "ticket.r" are the same file. Both
        ' branches add exactly one line.
        If IO.File.Exists("\dordalia\Ticket.r") Then
            Dim totf As IO.StreamWriter
            totf = IO.File.AppendText("\dordalia\ticket.r")
            totf.WriteLine(cRecord)
            totf.Flush()
            totf.Close()
        Else
            Using N As IO.StreamWriter = New IO.StreamWriter("\dordalia\ticket.r")
                N.WriteLine(cRecord)
                N.Flush()
                N.Close()
            End Using
        End If

        ' This must come before SaveReprintFile, which snapshots slots 1-500 at the moment it
        ' runs.
        WorkingStorage.StoreCharVal(ReprintCitationVal, cCitation) 'used for lookup of reprint info
        ' The snapshot already holds the Richmond overrides of slots 3, 14 and 62. It is taken
        ' before the citation number is advanced.
        SaveReprintFile()
        '   Add CO to additional fil if present
        If WorkingStorage.GetCharVal(PrintComment1Val) <> "" Then
            SaveAddiFile(cCitation, "CO1", WorkingStorage.GetCharVal(PrintComment1Val))
        End If
        If WorkingStorage.GetCharVal(PrintComment2Val) <> "" Then
            SaveAddiFile(cCitation, "CO2", WorkingStorage.GetCharVal(PrintComment2Val))
        End If
        If WorkingStorage.GetCharVal(PrintComment3Val) <> "" Then
            SaveAddiFile(cCitation, "CO3", WorkingStorage.GetCharVal(PrintComment3Val))
        End If

        If WorkingStorage.GetCharVal(PrivateComment1Val) <> "" Then
            SaveAddiFile(cCitation, "PC1", WorkingStorage.GetCharVal(PrivateComment1Val))
        End If

        If WorkingStorage.GetCharVal(PrivateComment2Val) <> "" Then
            SaveAddiFile(cCitation, "PC2", WorkingStorage.GetCharVal(PrivateComment2Val))
        End If

        If WorkingStorage.GetCharVal(PrivateComment3Val) <> "" Then
            SaveAddiFile(cCitation, "PC3", WorkingStorage.GetCharVal(PrivateComment3Val))
        End If

        If WorkingStorage.GetCharVal(SaveStemVal) <> "" Then
            SaveAddiFile(cCitation, "STM", WorkingStorage.GetCharVal(SaveStemVal))
        End If

        If WorkingStorage.GetCharVal(PrintTimeRang1Val) <> "" Then
            SaveAddiFile(cCitation, "TR1", WorkingStorage.GetCharVal(PrintTimeRang1Val))
        End If
        If WorkingStorage.GetCharVal(PrintTimeRang2Val) <> "" Then
            SaveAddiFile(cCitation, "TR2", WorkingStorage.GetCharVal(PrintTimeRang2Val))
        End If
        If WorkingStorage.GetCharVal(PrintTimeRang3Val) <> "" Then
            SaveAddiFile(cCitation, "TR3", WorkingStorage.GetCharVal(PrintTimeRang3Val))
        End If

        If WorkingStorage.GetCharVal(SaveVinVal) <> "" Then
            SaveAddiFile(cCitation, "VIN", WorkingStorage.GetCharVal(SaveVinVal))
        End If
        'Decal
        If WorkingStorage.GetCharVal(PrintDecalVal) <> "" Then
            SaveAddiFile(cCitation, "DEC", WorkingStorage.GetCharVal(PrintDecalVal))
        End If
        'OTHER Vin
        If WorkingStorage.GetCharVal(SaveNYVinVal) <> "" Then
            ' Both this line and slot 4 use the tag VIN, so a citation can get two VIN lines.
            SaveAddiFile(cCitation, "VIN", WorkingStorage.GetCharVal(SaveNYVinVal))
        End If

        If WorkingStorage.GetCharVal(SaveScanRegVal) <> "" Then                    'meter screen
            SaveAddiFile(cCitation, "SCN", WorkingStorage.GetCharVal(SaveScanRegVal))
        End If

        'ticket deploy for check wanted screen 
        If WorkingStorage.GetCharVal(OnBootListVal) = "YES" Then
            ' This writes slot 3 as it is now, which for Richmond tows is the TOW- value set
            ' above.
            SaveAddiFile(cCitation, "HIT", WorkingStorage.GetCharVal(SavePlateVal))
        End If

        ' Here and in the checks below, the code slot was already written into the main record
        ' (slot 27 at column 65, 40 at 91, 29 at 69, 106 at 70, 42 at 92, 31 at 71). Only when it
        ' holds exactly this marker is the neighbouring text slot written to addi.r.
        If WorkingStorage.GetCharVal(SaveMakeVal) = "XX" Then              'Deploy - non standard
            SaveAddiFile(cCitation, "MAK", WorkingStorage.GetCharVal(PrintMakeVal))
        End If

        If WorkingStorage.GetCharVal(SaveDirectionVal) = "X" Then              'Deploy - non standard
            SaveAddiFile(cCitation, "DIR", WorkingStorage.GetCharVal(PrintDirectionVal))
        End If

        If WorkingStorage.GetCharVal(SaveColorVal) = "X" Then              'Deploy - non standard
            SaveAddiFile(cCitation, "CLR", WorkingStorage.GetCharVal(PrintColorVal))
        End If

        If WorkingStorage.GetCharVal(SaveColorTwoVal) = "X" Then              'Deploy - non standard
            SaveAddiFile(cCitation, "CL2", WorkingStorage.GetCharVal(PrintColorTwoVal))
        End If

        If WorkingStorage.GetCharVal(SaveStreetVal) = "XXX" Then              'Deploy - non standard
            SaveAddiFile(cCitation, "STR", WorkingStorage.GetCharVal(PrintStreetVal))
        End If

        If WorkingStorage.GetCharVal(SaveBodyVal) = "X" Then              'Deploy - non standard
            SaveAddiFile(cCitation, "BOD", WorkingStorage.GetCharVal(PrintBodyVal))
        End If
        'new street info-saves multiple streets for Galveston
        If WorkingStorage.GetCharVal(PrintCrossStreetVal) <> "" Then
            ' The else branch covers every value of slot 225 other than GALVESTON, not just the
            ' city named in the comment.
            If WorkingStorage.GetCharVal(ClientName) = "GALVESTON" Then
                SaveAddiFile(cCitation, "ST2", WorkingStorage.GetCharVal(PrintCrossStreetVal))
            Else                                                            'BEAUMONT cross street
                SaveAddiFile(cCitation, "XST", WorkingStorage.GetCharVal(PrintCrossStreetVal))
            End If
        End If

        If WorkingStorage.GetCharVal(PrintThirdStreetVal) <> "" Then
            SaveAddiFile(cCitation, "ST3", WorkingStorage.GetCharVal(PrintThirdStreetVal))
        End If

        '   Street override
        If WorkingStorage.GetCharVal(PrintOvertimeVal) <> "" Then                     'Override
            SaveAddiFile(cCitation, "OVR", WorkingStorage.GetCharVal(PrintOvertimeVal))
        End If

        ' The detail is written only when slot 33 is "X", so the TYP line always carries "X".
        If WorkingStorage.GetCharVal(SaveTypeVal) = "X" Then              'Deploy - standard
            SaveAddiFile(cCitation, "TYP", WorkingStorage.GetCharVal(SaveTypeVal))
        End If
        If WorkingStorage.GetCharVal(PrintTypeXrefVal) <> "" Then             'Only when space is entered
            SaveAddiFile(cCitation, "DTY", WorkingStorage.GetCharVal(PrintTypeXrefVal))
        End If
        If WorkingStorage.GetCharVal(PrintLastFourVal) <> "" Then
            SaveAddiFile(cCitation, "VIL", WorkingStorage.GetCharVal(PrintLastFourVal))
        End If
        If WorkingStorage.GetCharVal(PrintBoundVal) <> "" Then             'DEAD on metro
            SaveAddiFile(cCitation, "BND", WorkingStorage.GetCharVal(PrintBoundVal))
        End If

        If WorkingStorage.GetCharVal(PrintSideVal) <> "" Then             'no ins metro
            SaveAddiFile(cCitation, "SID", WorkingStorage.GetCharVal(PrintSideVal))
        End If

        If WorkingStorage.GetCharVal(PrintPermitVal) <> "" Then              ' defaulted in ticket fine screen for towed vehicles
            SaveAddiFile(cCitation, "PER", WorkingStorage.GetCharVal(PrintPermitVal))
        End If

        If WorkingStorage.GetCharVal(SaveDallasMeterVal) <> "" Then
            SaveAddiFile(cCitation, "MTR", WorkingStorage.GetCharVal(SaveDallasMeterVal))
        End If

        If WorkingStorage.GetCharVal(PrintLicColorVal) <> "" Then
            SaveAddiFile(cCitation, "LCL", WorkingStorage.GetCharVal(PrintLicColorVal))
        End If
        If WorkingStorage.GetCharVal(PrintExtdTypeVal) <> "" Then
            SaveAddiFile(cCitation, "EXT", WorkingStorage.GetCharVal(PrintExtdTypeVal))
        End If
        If WorkingStorage.GetCharVal(PrintModelVal) <> "" Then
            SaveAddiFile(cCitation, "MOD", WorkingStorage.GetCharVal(PrintModelVal))
        End If
        If WorkingStorage.GetCharVal(PrintCurrentDueVal) <> "" Then
            SaveAddiFile(cCitation, "DUE", WorkingStorage.GetCharVal(PrintCurrentDueVal))
        End If
        If WorkingStorage.GetCharVal(PrintFeeVal) <> "" Then
            SaveAddiFile(cCitation, "FE2", WorkingStorage.GetCharVal(PrintFeeVal))
        End If
        '      Save citation driver information in additional file    
        If WorkingStorage.GetCharVal(SaveDriversLicVal) <> "" Then
            SaveAddiFile(cCitation, "DRL", WorkingStorage.GetCharVal(SaveDriversLicVal))
        End If
        If WorkingStorage.GetCharVal(SaveFirstNameVal) <> "" Then
            SaveAddiFile(cCitation, "FNM", WorkingStorage.GetCharVal(SaveFirstNameVal))
        End If
        If WorkingStorage.GetCharVal(SaveLastNameVal) <> "" Then
            SaveAddiFile(cCitation, "LNM", WorkingStorage.GetCharVal(SaveLastNameVal))
        End If
        If WorkingStorage.GetCharVal(SaveAddress1Val) <> "" Then
            SaveAddiFile(cCitation, "AD1", WorkingStorage.GetCharVal(SaveAddress1Val))
        End If
        If WorkingStorage.GetCharVal(SaveAddress2Val) <> "" Then
            SaveAddiFile(cCitation, "AD2", WorkingStorage.GetCharVal(SaveAddress2Val))
        End If
        If WorkingStorage.GetCharVal(SaveAddrCityVal) <> "" Then
            SaveAddiFile(cCitation, "ADC", WorkingStorage.GetCharVal(SaveAddrCityVal))
        End If
        If WorkingStorage.GetCharVal(SaveAddrStateVal) <> "" Then
            SaveAddiFile(cCitation, "ADS", WorkingStorage.GetCharVal(SaveAddrStateVal))
        End If
        If WorkingStorage.GetCharVal(SaveAddrZipVal) <> "" Then
            SaveAddiFile(cCitation, "ADZ", WorkingStorage.GetCharVal(SaveAddrZipVal))
        End If
        ' Unlike the lines above, PHN is always written. With both slots empty, the detail is just
        ' "-".
        SaveAddiFile(cCitation, "PHN", WorkingStorage.GetCharVal(PrintUnitNumber) + "-" + WorkingStorage.GetCharVal(PhoneNumberVal))
        ' This runs only after every ticket, reprint and addi write has finished. An exception in
        ' any of them skips it, so dordalia.j is not rewritten.
        WriteNextCitationNumber()

        ' The void flag is cleared only after every write has succeeded.
        starter.TicketVoidFlag = 0
        Return (0)
    End Function
    Sub SaveReprintFile()
        'save the ticket record info in a file to allow for reprint
        Dim nFillIndx As Integer

        If IO.File.Exists("\dordalia\Reprint.txt") Then       'remove file if already there
            IO.File.Delete("\dordalia\Reprint.txt")
        End If

        Using N As IO.StreamWriter = New IO.StreamWriter("\dordalia\Reprint.txt")

            nFillIndx = 1
            ' Line n of Reprint.txt holds slot n. Readers depend on that, so the count of 500 and
            ' the order fix the file layout.
            Do While nFillIndx <= 500
                N.WriteLine(WorkingStorage.GetCharVal(nFillIndx))
                nFillIndx = nFillIndx + 1
            Loop
            N.Flush()
            N.Close()
        End Using
    End Sub
    Sub SaveAddiFile(ByVal cCitation As String, ByVal cId As String, ByVal cDetail As String)
        Dim cRecord As String = ""

        cRecord = cCitation + cId + cDetail
        If IO.File.Exists("\dordalia\addi.r") Then 'open addi.r
            Dim totf As IO.StreamWriter
            totf = IO.File.AppendText("\dordalia\addi.r")
            ' Each line is the citation key, a 3-character tag and the detail, padded to at least
            ' 31. With a 7-character citation, the detail has 21 columns. A longer detail makes a
            ' longer line, since nothing is cut.
            totf.WriteLine(cRecord.PadRight(31, " "))
            totf.Flush()
            totf.Close()
        Else
            Using N As IO.StreamWriter = New IO.StreamWriter("\dordalia\addi.r")
                N.WriteLine(cRecord.PadRight(31, " "))
                N.Flush()
                N.Close()
            End Using
        End If
    End Sub

    Sub SaveVoidTFile()
        Dim cRecord As String = ""

        ' The marker is 14 characters, so the citation starts at column 14. Then slot 43 goes at
        ' 27, slot 45 at 40 and slot 47 at 50, and the line is at least 63 characters. This
        ' routine never calls WriteNextCitationNumber.
        cRecord = "     VOID     "
        NextCiteNum.GetNextCitationNumber(0)

        cRecord = cRecord + WorkingStorage.GetCharVal(PrintCitationVal)
        ' Voided tickets to void file at end day
        ' get next ticket numb from dordalia.j file
        ' ---------------------1---------------------2---------------------3--
        ' Pos  Value             Data          Pos  Value           Data    Pos  Value            Data
        ' 1-13  String           Citation  #   
        cRecord = cRecord.PadRight(27, " ")

        cRecord = cRecord + WorkingStorage.GetCharVal(PrintDateVal)
        ' ---------------------1---------------------2---------------------3--
        ' Pos  Value             Data       Pos  Value            Data    
        '                                  29-33 String           Fine 
        cRecord = cRecord.PadRight(40, " ")

        cRecord = cRecord + WorkingStorage.GetCharVal(PrintTimeVal)
        ' ---------------------1---------------------2---------------------3--
        ' Pos  Value             Data          Pos  Value           Data    
        '                                  39-46 String           Number
        cRecord = cRecord.PadRight(50, " ")

        cRecord = cRecord + WorkingStorage.GetCharVal(PrintOfficerVal)
        ' ---------------------1-5-2---------------------3--
        ' Pos  Value             Data 
        '                                  46-56 String           Altered
        cRecord = cRecord.PadRight(63, " ")

        If IO.File.Exists("\dordalia\void.r") Then
            Dim totf As IO.StreamWriter
            totf = IO.File.AppendText("\dordalia\void.r")
            totf.WriteLine(cRecord)
            totf.Flush()
            totf.Close()
        Else
            Using N As IO.StreamWriter = New IO.StreamWriter("\dordalia\void.r")
                N.WriteLine(cRecord)
                N.Flush()
                N.Close()
            End Using
        End If
    End Sub

    Sub SavePicTFile(ByVal PictureName)
        Dim cRecord As String = ""

        ' This is the same column layout as void.r, with the picture name in place of the void
        ' marker and citation.
        cRecord = cRecord + PictureName
        ' ---------------------1---------------------2---------------------3--
        ' Pos  Value             Data          Pos  Value           Data    Pos  Value            Data
        ' 1-7  String           Citation  #   
        cRecord = cRecord.PadRight(27, " ")

        cRecord = cRecord + WorkingStorage.GetCharVal(PrintDateVal)
        ' ---------------------1---------------------2---------------------3--
        ' Pos  Value             Data       Pos  Value            Data    
        '                                  29-33 String           Fine 
        cRecord = cRecord.PadRight(40, " ")

        cRecord = cRecord + WorkingStorage.GetCharVal(PrintTimeVal)
        ' ---------------------1---------------------2---------------------3--
        ' Pos  Value             Data          Pos  Value           Data    
        '                                  39-46 String           Number
        cRecord = cRecord.PadRight(50, " ")

        cRecord = cRecord + WorkingStorage.GetCharVal(PrintOfficerVal)
        ' ---------------------1-5-2---------------------3--
        ' Pos  Value             Data 
        '                                  46-56 String           Altered
        cRecord = cRecord.PadRight(63, " ")

        If IO.File.Exists("\dordalia\Pict.r") Then
            Dim totf As IO.StreamWriter
            totf = IO.File.AppendText("\dordalia\Pict.r")
            totf.WriteLine(cRecord)
            totf.Flush()
            totf.Close()
        Else
            Using N As IO.StreamWriter = New IO.StreamWriter("\dordalia\Pict.r")
                N.WriteLine(cRecord)
                N.Flush()
                N.Close()
            End Using
        End If
    End Sub
    Sub WriteNextCitationNumber()
        Dim cNextCitation As String = ""
        Dim cRecord As String = ""
        NextCiteNum.GetNextCitationNumber(1)

        cNextCitation = WorkingStorage.GetCharVal(NextCitationVal)
        cRecord = SearchData.GetRecordNumberNoLength("\dordalia\dordalia.j", 1)
        ' Zero-based columns 113 to 120 (8 characters) are replaced by slot 84, and the rest of
        ' the record is kept. Substring(121, 123) needs the record to be at least 244 characters
        ' long, or it throws ArgumentOutOfRangeException. Anything after column 243 is dropped.
        ' For example, a 244-character record with an 8-character slot 84 gives 113 + 8 + 123 =
        ' 244. A shorter slot 84 shifts every later field left.
        cRecord = cRecord.Substring(0, 113) + cNextCitation + cRecord.Substring(121, 123)

        ' The file is rewritten with this one line only, so any other lines of dordalia.j are not
        ' carried over.
        Using N As IO.StreamWriter = New IO.StreamWriter("\dordalia\dordalia.j")
            N.WriteLine(cRecord)
            N.Flush()
            N.Close()
        End Using
    End Sub
    '    ----------------------------------------------------
    Sub SaveChecFile()              'license plate check for parking meter
        Dim cRecord As String = ""

        GetDate.GetDateTime()
        ' Slot 44 and slot 78 run together with no gap and share columns 0-11. Plate goes
        ' at 12, state at 20, slot 48 at 22 and slot 47 at 27, for a line of at least 39
        ' characters.
        cRecord = WorkingStorage.GetCharVal(SaveDateVal)
        cRecord = cRecord + WorkingStorage.GetCharVal(CheckTimeVal)
        cRecord = cRecord.PadRight(12, " ")
        cRecord = cRecord + WorkingStorage.GetCharVal(PrintPlateVal)             'License plate
        cRecord = cRecord.PadRight(20, " ")
        cRecord = cRecord + WorkingStorage.GetCharVal(SaveStateVal)             ' State
        cRecord = cRecord.PadRight(22, " ")
        cRecord = cRecord + WorkingStorage.GetCharVal(PrintBadgeVal)
        cRecord = cRecord.PadRight(27, " ")
        cRecord = cRecord + WorkingStorage.GetCharVal(PrintOfficerVal)
        cRecord = cRecord.PadRight(39, " ")

        If IO.File.Exists("\dordalia\chec.r") Then        'open file
            Dim totf As IO.StreamWriter
            totf = IO.File.AppendText("\dordalia\chec.r")
            totf.WriteLine(cRecord)
            totf.Flush()
            totf.Close()
        Else
            Using N As IO.StreamWriter = New IO.StreamWriter("\dordalia\chec.r")
                N.WriteLine(cRecord)
                N.Flush()
                N.Close()
            End Using
        End If
    End Sub
    '    --------------------------------------------------------------------------
    Sub SaveHittFile()      'license plate check meter hit file
        Dim cRecord As String = ""

        GetDate.GetDateTime()
        ' This layout differs from chec.r even for the same slots: slot 77 at 11, slot 47 at
        ' 19, slot 48 at 36, state at 41 and slot 2 at 46, padded to 67.
        cRecord = WorkingStorage.GetCharVal(HittDateVal)
        cRecord = cRecord.PadRight(11, " ")
        cRecord = cRecord + WorkingStorage.GetCharVal(HittTimeVal)
        cRecord = cRecord.PadRight(19, " ")
        cRecord = cRecord + WorkingStorage.GetCharVal(PrintOfficerVal)
        cRecord = cRecord.PadRight(36, " ")
        cRecord = cRecord + WorkingStorage.GetCharVal(PrintBadgeVal)
        cRecord = cRecord.PadRight(41, " ")
        cRecord = cRecord + WorkingStorage.GetCharVal(SaveStateVal)        'state
        cRecord = cRecord.PadRight(46, " ")
        cRecord = cRecord + WorkingStorage.GetCharVal(PrintPlateVal)        'length lic plate
        cRecord = cRecord.PadRight(67, " ")

        If IO.File.Exists("\dordalia\hitt.r") Then        'open file
            Dim totf As IO.StreamWriter
            totf = IO.File.AppendText("\dordalia\hitt.r")
            totf.WriteLine(cRecord)
            totf.Flush()
            totf.Close()
        Else
            Using N As IO.StreamWriter = New IO.StreamWriter("\dordalia\hitt.r")
                N.WriteLine(cRecord)
                N.Flush()
                N.Close()
            End Using
        End If
    End Sub

End Module
