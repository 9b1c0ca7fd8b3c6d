''' <summary>
''' Prints a ticket on a serial printer by following a text layout file. PrintALittleBit reads the
''' layout one record at a time through SearchData.GetRecordNumberNoLength and treats the first
''' character of each line as a command. It then sends stored values from GetCharVal, literal text,
''' spaces and paper feeds to SetSerial's buffer. PrintThis and PrintThisTrimmed are the text write
''' path; they return the length sent, which PrintALittleBit adds up into a running column that the
''' padding commands use. Start and end marker strings from the shared value store turn output on
''' and off, and PrintLongViolation prints a separate plain text file with the same printer setup.
''' </summary>
Module ReadLayout

    ''' <summary>
    ''' Reads LayoutFileName from record 1 onward and acts on each line's first character: '*'
    ''' prints a named field, '!' feeds paper, '$' prints spaces, '&gt;' prints literal text, '~'
    ''' pads to a column and '%' makes an empty buffer write. Output happens only while IsGoodFileOk
    ''' is true, and the marker logic at the bottom of the loop sets that flag. Every record read,
    ''' including the closing "ERROR", must have at least one character, because Substring(0, 1) and
    ''' Substring(1, Length - 1) are taken on it.
    ''' </summary>
    Public Sub PrintALittleBit(ByVal LayoutFileName As String)
        'Parameters

        '* LayoutFileName- File name where Ticket Layout
        '                  information is stored - This file can contain only one
        '                  Layout per file

        'Local Variables

        '* CurLine- The string read from the Ticket Layout file, the
        '           first character is examined to find a command
        '           that tells the program what to do with the data

        '* IsGoodFileOk- This boolean value is set to true when the start line
        '                of the Ticket Layout is found, and false if otherwise

        '* k - integer Record Number of Ticket Layout to read
        '        (first record number is 1) - incremented after each line read

        Dim CurLine As String
        Dim IsGoodFileOk As Boolean
        Dim k As Integer
        ' Running column count for the current printed line. Most field writes add the trimmed
        ' length they sent, while '$' and '~' overwrite it with their own number.
        Dim p As Integer
        Dim l As Integer
        ' Pending marker state: 2 means a start marker was just seen, 1 means an end marker was
        ' just seen, and 0 means nothing is pending. It is acted on one pass later.
        Dim PrintCount As Integer = 0

        k = 1
        CurLine = ""

        'Notice that GetRecordNumberNoLength returns a string = "ERROR" when EOF reached

        IsGoodFileOk = False
        l = 0
        p = 0

        ' Three fixed control sequences are sent before any layout line is read;
        ' PrintLongViolation sends the same three.
        SetSerial.SetTheSerialBuffer(Chr(27) + "A" + Chr(0))
        SetSerial.SetTheSerialBuffer(Chr(27) + " " + Chr(4))
        ' After this setup, printing is on from the first record only when the stored start marker
        ' is the literal "*START". Record 1, minus its first character and trimmed, is stored as
        ' PictureCitationDotsVal whether printing is on or not.
        SetSerial.SetTheSerialBuffer(Chr(18) + "p" + Chr(0))

        'Find start of Layout:
        If GetCharVal(PreviousPrintVal) = "*START" Then IsGoodFileOk = True

        'Read Records from Layout file, and use values and commands to
        '     Print the Ticket
        Do

            '    Read Line from Ticket Layout file

            CurLine = SearchData.GetRecordNumberNoLength(LayoutFileName, k)

            'store the first layout line
            If k = 1 Then StoreCharVal(PictureCitationDotsVal, CurLine.Substring(1, CurLine.Length - 1).Trim)

            '    Only print if Found good Ticket layout  file
            If IsGoodFileOk = True Then

                '      If first character of CurLine is "*",
                'the rest of the line names a ticket field to print

                If CurLine.Substring(0, 1) = "*" Then

                    ' For a reprint a one-character prefix is sent first, and two client values
                    ' send their own prefix character. None of these prefixes is added to p.
                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "Citation" Then
                        If GetCharVal(MenuProgramVal) = "REPRINT" Then
                            PrintThisTrimmed(".")
                        End If
                        If GetCharVal(ClientName) = "REGPS" Then
                            PrintThisTrimmed("6")
                        End If
                        If GetCharVal(ClientName) = "CENTRALVABEACH" Then
                            PrintThisTrimmed("F")
                        End If
                        ' This client gets a space after the third character, so "0012345" prints
                        ' as "001 2345" and adds 8 to p. The number must have at least three
                        ' characters.
                        If GetCharVal(ClientName) = "PAY2PARK" Then
                            Dim CitString As String = ""
                            'get Citation Number to print with a space after the third digit
                            If GetCharVal(MenuProgramVal) = "REPRINT" Then
                                CitString = GetCharVal(ReprintCitationVal)
                            Else 'not reprint
                                CitString = GetCharVal(PrintCitationVal)
                            End If
                            CitString = CitString.Substring(0, 3) + " " + CitString.Substring(3)
                            'printdata
                            p = p + PrintThisTrimmed(CitString)
                        Else
                            ' The first character is dropped, so "A123456" prints as "123456". The
                            ' stored number must not be empty.
                            If GetCharVal(ClientName) = "CENTRALVABEACH" Then
                                Dim CitString As String = ""
                                'get Citation Number to print without the first digit
                                If GetCharVal(MenuProgramVal) = "REPRINT" Then
                                    CitString = GetCharVal(ReprintCitationVal)
                                Else 'not reprint
                                    CitString = GetCharVal(PrintCitationVal)
                                End If
                                CitString = CitString.Substring(1)
                                'printdata
                                p = p + PrintThisTrimmed(CitString)
                            Else
                                ' Same rule as the branch above for a second client: the first
                                ' character is dropped before printing.
                                If GetCharVal(ClientName) = "RICHMOND" Then
                                    Dim CitString As String = ""
                                    'get Citation Number to print without the first digit
                                    If GetCharVal(MenuProgramVal) = "REPRINT" Then
                                        CitString = GetCharVal(ReprintCitationVal)
                                    Else 'not reprint
                                        CitString = GetCharVal(PrintCitationVal)
                                    End If
                                    CitString = CitString.Substring(1)
                                    'printdata
                                    p = p + PrintThisTrimmed(CitString)
                                Else
                                    ' All other clients print the stored number unchanged, taking
                                    ' the reprint number when MenuProgramVal is "REPRINT".
                                    If GetCharVal(MenuProgramVal) = "REPRINT" Then
                                        p = p + PrintThisTrimmed(GetCharVal(ReprintCitationVal))
                                    Else
                                        p = p + PrintThisTrimmed(GetCharVal(PrintCitationVal))
                                    End If
                                End If
                            End If
                        End If
                    End If

                    'begin Ticket Data Variables

                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "Date" Then

                        ' Each plain field below prints its stored value trimmed and adds that
                        ' trimmed length to p. An empty value sends nothing and adds 0.
                        p = p + PrintThisTrimmed(GetCharVal(PrintDateVal))

                    End If

                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "Time" Then
                        p = p + PrintThisTrimmed(GetCharVal(PrintTimeStartVal))
                    End If

                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "Officer" Then

                        p = p + PrintThisTrimmed(GetCharVal(PrintOfficerVal))
                    End If
                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "Badge" Then

                        p = p + PrintThisTrimmed(GetCharVal(PrintBadgeVal))
                    End If
                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "Ordinance" Then

                        p = p + PrintThisTrimmed(GetCharVal(PrintOrdinanceVal))
                    End If
                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "ViolDesc1" Then

                        p = p + PrintThisTrimmed(GetCharVal(PrintViolDesc1Val))

                    End If
                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "ViolDesc2" Then
                        p = p + PrintThisTrimmed(GetCharVal(PrintViolDesc2Val))
                    End If

                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "Comment1" Then
                        ' For one client, a fixed sequence ending in Chr(1) goes out before the
                        ' comment and the same sequence ending in Chr(0) goes out after it, so the
                        ' setting covers only this text. Comment2 and Comment3 repeat this.
                        If GetCharVal(ClientName) = "REGPS" Then
                            SetSerial.SetTheSerialBuffer(Chr(27) + "w" + Chr(1))
                        End If
                        ' The sentinel "NO COMMENT" becomes " ", which PrintThisTrimmed reduces to
                        ' an empty write that adds 0 to p.
                        If GetCharVal(PrintComment1Val) <> "NO COMMENT" Then
                            p = p + PrintThisTrimmed(GetCharVal(PrintComment1Val))
                        Else
                            p = p + PrintThisTrimmed(" ")
                        End If

                        If GetCharVal(ClientName) = "REGPS" Then
                            SetSerial.SetTheSerialBuffer(Chr(27) + "w" + Chr(0))
                        End If
                    End If

                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "Comment2" Then
                        If GetCharVal(ClientName) = "REGPS" Then
                            SetSerial.SetTheSerialBuffer(Chr(27) + "w" + Chr(1))
                        End If
                        p = p + PrintThisTrimmed(GetCharVal(PrintComment2Val))
                        If GetCharVal(ClientName) = "REGPS" Then
                            SetSerial.SetTheSerialBuffer(Chr(27) + "w" + Chr(0))
                        End If
                    End If

                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "Comment3" Then
                        If GetCharVal(ClientName) = "REGPS" Then
                            SetSerial.SetTheSerialBuffer(Chr(27) + "w" + Chr(1))
                        End If
                        p = p + PrintThisTrimmed(GetCharVal(PrintComment3Val))
                        If GetCharVal(ClientName) = "REGPS" Then
                            SetSerial.SetTheSerialBuffer(Chr(27) + "w" + Chr(0))
                        End If
                    End If

                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "Fine1" Then
                        ' AddFeeFine1 runs only when a fee is stored, and it runs before
                        ' PrintFine1Val is read on the lines below.
                        If GetCharVal(PrintFeeVal) <> "" Then
                            AddFeeFine1()
                        End If

                        ' This is a plain string compare, so only exactly "0.00" counts as zero. A
                        ' fine of "25.00" prints "$ 25.00" and adds 7 to p.
                        If GetCharVal(ClientName) = "STEAMBOAT" And GetCharVal(PrintFine1Val) = "0.00" Then
                            p = p + PrintThisTrimmed("WARNING")
                        Else
                            p = p + PrintThisTrimmed("$ " + GetCharVal(PrintFine1Val))
                        End If
                    End If
                    ' The Warning field prints only when Fine1 is exactly "0.00"; otherwise this
                    ' layout line produces nothing.
                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "Warning" And GetCharVal(PrintFine1Val) = "0.00" Then
                        p = p + PrintThisTrimmed("WARNING ONLY")
                    End If
                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "Special" Then
                        Dim CodeString As String = GetCharVal(SaveViolateVal)
                        ' The first character of the violation code is dropped, so "P50" becomes
                        ' "50". This runs for every client, so the stored code must not be empty.
                        CodeString = CodeString.Substring(1)
                        If GetCharVal(ClientName) = "PAY2PARK" And CodeString = "50" Then p = p + PrintThisTrimmed("Today at Meter: $ 15.00")
                    End If
                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "Fee" Then
                        p = p + PrintThisTrimmed("Fee: $ " + GetCharVal(PrintFeeVal))
                    End If
                    ' Fine2 and Fine3 follow the same order as Fine1: the fee hook runs first,
                    ' then the amount prints with "$ " in front.
                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "Fine2" Then
                        If GetCharVal(PrintFeeVal) <> "" Then
                            AddFeeFine2()
                        End If
                        p = p + PrintThisTrimmed("$ " + GetCharVal(PrintFine2Val))
                    End If
                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "Fine3" Then
                        If GetCharVal(PrintFeeVal) <> "" Then
                            AddFeeFine3()
                        End If
                        p = p + PrintThisTrimmed("$ " + GetCharVal(PrintFine3Val))
                    End If

                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "Plate" Then
                        p = p + PrintThisTrimmed(GetCharVal(PrintPlateVal))
                    End If
                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "State" Then
                        p = p + PrintThisTrimmed(GetCharVal(PrintStateVal))
                    End If
                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "PlateMonth" Then
                        'does plate have decaling info.?
                        If GetCharVal(DefaultState) <> "PR" Then
                            ' The month is printed with a slash after it, so "07" sends "07/" and
                            ' adds 3. When DefaultState is "PR", this layout line prints nothing.
                            p = p + PrintThisTrimmed(GetCharVal(PrintMonthVal) + "/")
                        End If
                    End If
                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "PlateYear" Then
                        p = p + PrintThisTrimmed(GetCharVal(PrintYearVal))
                    End If
                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "Beat" Then
                        p = p + PrintThisTrimmed(GetCharVal(PrintBeatVal))
                    End If

                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "Color" Then
                        p = p + PrintThisTrimmed(GetCharVal(PrintColorVal))
                    End If
                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "Make" Then
                        p = p + PrintThisTrimmed(GetCharVal(PrintMakeVal))
                    End If
                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "Body" Then
                        p = p + PrintThisTrimmed(GetCharVal(PrintBodyVal))
                    End If
                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "Number" Then
                        p = p + PrintThisTrimmed(GetCharVal(PrintNumberVal))
                    End If
                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "Permit" Then
                        p = p + PrintThisTrimmed(GetCharVal(PrintPermitVal))
                    End If
                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "Street" Then
                        p = p + PrintThisTrimmed(GetCharVal(PrintStreetVal))
                    End If
                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "CrossStreet" Then
                        p = p + PrintThisTrimmed(GetCharVal(PrintCrossStreetVal))
                    End If
                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "Direction" Then
                        ' When no direction is stored for this client, fixed text prints in its
                        ' place. That text is not added to p, and the empty direction adds 0.
                        If GetCharVal(ClientName) = "RICHMOND" And GetCharVal(PrintDirectionVal) = "" Then
                            PrintThisTrimmed("BLOCK OF ")
                        End If
                        p = p + PrintThisTrimmed(GetCharVal(PrintDirectionVal))
                    End If
                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "Type" Then
                        p = p + PrintThisTrimmed(GetCharVal(PrintTypeVal))
                    End If
                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "ExtdType" Then
                        p = p + PrintThisTrimmed(GetCharVal(PrintExtdTypeVal))
                    End If
                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "LicColor" Then
                        p = p + PrintThisTrimmed(GetCharVal(PrintLicColorVal))
                    End If
                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "UnitNumber" Then
                        p = p + PrintThisTrimmed(GetCharVal(PrintUnitNumber))
                    End If
                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "Dept" Then
                        p = p + PrintThisTrimmed(GetCharVal(SaveDeptVal))
                    End If
                    ' When no VIN is stored, the whole field is skipped, label included. The
                    ' label's length is never added to p.
                    If GetCharVal(PrintNYVinVal) <> "" Then
                        If CurLine.Substring(1, CurLine.Length - 1).Trim = "NYVin" Then
                            PrintThisTrimmed("VIN: ")
                            p = p + PrintThisTrimmed(GetCharVal(PrintNYVinVal))
                        End If
                    End If

                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "Meter" Then
                        ' The label is sent only when a meter value exists. A stored
                        ' MeterNumberMessage replaces the default label; otherwise LanguageType
                        ' chooses between the two built-in labels.
                        If GetCharVal(PrintMeterVal) <> "" Then

                            If GetCharVal(MeterNumberMessage) = "" Then
                                If GetCharVal(LanguageType) = "SPANISH" Then ' for translation to spanish
                                    PrintThisTrimmed("Numero del parquimetro: ")
                                Else
                                    PrintThisTrimmed("Meter Number: ")
                                End If
                            Else
                                PrintThisTrimmed(GetCharVal(MeterNumberMessage))
                            End If
                        End If
                        ' The value is sent even when empty, and only its length, not the label's,
                        ' goes into p.
                        p = p + PrintThisTrimmed(GetCharVal(PrintMeterVal))
                    End If
                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "Chalk" Then
                        ' As with Meter, the label appears only for a non-empty chalk value, and
                        ' one client gets different label text.
                        If GetCharVal(PrintChalkVal) <> "" Then
                            If GetCharVal(ClientName) = "MEDFORD" Then
                                PrintThisTrimmed("FIRST CLOCK TIME: ")
                            Else
                                PrintThisTrimmed("Stamp/Chalk Time: ")
                            End If
                        End If
                        p = p + PrintThisTrimmed(GetCharVal(PrintChalkVal))
                    End If
                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "LastFour" Then
                        ' Unlike Meter and Chalk, this label prints even when the stored value is
                        ' empty.
                        PrintThisTrimmed("Last Four of VIN: ")
                        p = p + PrintThisTrimmed(GetCharVal(PrintLastFourVal))
                    End If
                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "ViolCode" Then
                        p = p + PrintThisTrimmed(GetCharVal(SaveViolateVal))
                    End If

                    'start PERSONAL INFORMATION AREA

                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "DriversLic" Then
                        p = p + PrintThisTrimmed(GetCharVal(SaveDriversLicVal))
                    End If
                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "FirstName" Then
                        p = p + PrintThisTrimmed(GetCharVal(SaveFirstNameVal))
                    End If
                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "LastName" Then
                        p = p + PrintThisTrimmed(GetCharVal(SaveLastNameVal))
                    End If
                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "Address1" Then
                        p = p + PrintThisTrimmed(GetCharVal(SaveAddress1Val))
                    End If
                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "Address2" Then
                        p = p + PrintThisTrimmed(GetCharVal(SaveAddress2Val))
                    End If
                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "AddrCity" Then
                        p = p + PrintThisTrimmed(GetCharVal(SaveAddrCityVal))
                    End If
                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "AddrState" Then
                        p = p + PrintThisTrimmed(GetCharVal(SaveAddrStateVal))
                    End If
                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "AddrZip" Then
                        p = p + PrintThisTrimmed(GetCharVal(SaveAddrZipVal))
                    End If

                    'print Court No if fine is not 0.00
                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "Court" AndAlso GetCharVal(PrintFine1Val) <> "0.00" Then
                        ' AndAlso reads the fine only for a Court line. The court value prints for
                        ' any Fine1 except exactly "0.00".
                        p = p + PrintThisTrimmed(GetCharVal(PrintCourtVal))
                    End If

                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "HCode39BarCode" Then

                        ' The barcode is built from PrintCitationVal. For one client it gets "512"
                        ' in front, so "1234567" becomes "5121234567". Barcode output does not
                        ' change p.
                        If GetCharVal(ClientName) = "LACROSSE" Then
                            'prepend 512 to bar code string
                            HorizontalCode39("512" & GetCharVal(PrintCitationVal))
                        Else
                            HorizontalCode39(GetCharVal(PrintCitationVal))
                        End If

                    End If

                    'Officer's Signature
                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "Signature" Then
                        ' Reprints use one fixed image file. Otherwise the file name is the
                        ' citation number followed by "-1.jpg", so "1234567" becomes
                        ' "1234567-1.jpg" in the pictures folder.
                        If GetCharVal(MenuProgramVal) = "REPRINT" Then
                            PrintSignature("\dordalia\IOUReprint.jpg")
                        Else
                            PrintSignature("\dordalia\Pictures\" + GetCharVal(PrintCitationVal) + "-1.jpg")
                        End If
                    End If

                    If CurLine.Substring(1, CurLine.Length - 1).Trim = "HCode39Plate" Then

                        ' One client turns a stored "NOPLATE" into "NOTAG" before encoding; every
                        ' other plate value is encoded as stored.
                        If GetCharVal(ClientName) = "TAMPA" Then
                            If GetCharVal(SavePlateVal) = "NOPLATE" Then
                                HorizontalCode39("NOTAG")
                            Else
                                HorizontalCode39(GetCharVal(SavePlateVal))
                            End If
                        Else
                            HorizontalCode39(GetCharVal(SavePlateVal))
                        End If
                    End If
                End If 'end curline substring = "*" query

                'begin printer commands

                'If CurLine starts with ! , the rest of the line is the
                'number of dots to feed the paper

                If CurLine.Substring(0, 1) = "!" Then

                    ' Val reads the leading number, so "!24" feeds 24 dots. A line with no leading
                    ' number gives 0.
                    SetSerial.FeedPaperDots2(CInt(Val(CurLine.Substring(1, CurLine.Length - 1).Trim)))

                End If

                'An insert spaces command

                If CurLine.Substring(0, 1) = "$" Then
                    ' For "$6", six spaces are sent and p is set to 6, not added to it, so "$"
                    ' starts a fresh column count.
                    Dim x As String = ""

                    x = x.PadRight(CInt(Val(CurLine.Substring(1, CurLine.Length - 1).Trim)), CType(" ", Char))
                    p = CInt(Val(CurLine.Substring(1, CurLine.Length - 1).Trim))
                    PrintThis(x)
                    x = Nothing
                End If

                'Print text in the line - do not add a carriage return

                If CurLine.Substring(0, 1) = ">" Then
                    ' For this client, when FootBallFlagVal is "1" every literal line prints.
                    ' Otherwise only "REG EXPIRES" prints, and all other text becomes an empty
                    ' write.
                    If GetCharVal(ClientName) = "SBPD" Then
                        If GetCharVal(FootBallFlagVal) = "1" Then
                            PrintThisTrimmed(CurLine.Substring(1, CurLine.Length - 1).Trim)
                        ElseIf CurLine.Substring(1, CurLine.Length - 1).Trim = "REG EXPIRES" Then
                            PrintThisTrimmed(CurLine.Substring(1, CurLine.Length - 1).Trim)
                        Else
                            PrintThisTrimmed(" ")
                        End If
                    Else
                        If GetCharVal(ClientName) = "ORLANDO" Then
                            ' For this client, a Fine1 of exactly "0.00" blanks these two literal
                            ' lines. Literal text in any branch is never added to p.
                            If GetCharVal(PrintFine1Val) = "0.00" And (CurLine.Substring(1, CurLine.Length - 1).Trim = "$7.00 of each Fine supports" Or _
                                CurLine.Substring(1, CurLine.Length - 1).Trim = "School Crossing Guards") Then
                                'To remove first line of class 2 Schedule
                                PrintThisTrimmed(" ")
                            Else
                                PrintThisTrimmed(CurLine.Substring(1, CurLine.Length - 1).Trim)
                            End If
                        Else
                            PrintThisTrimmed(CurLine.Substring(1, CurLine.Length - 1).Trim)
                        End If
                    End If
                End If

                'Pad with spaces up to the given column

                If CurLine.Substring(0, 1) = "~" Then
                    Dim TxtLen As Integer
                    Dim x As String = ""
                    TxtLen = 0
                    ' Pads from the current column up to the given one. With p = 7, "~20" sends 13
                    ' spaces and sets p to 20.
                    TxtLen = CInt(Val(CurLine.Substring(1, CurLine.Length - 1).Trim))
                    TxtLen = TxtLen - p
                    ' When p already reaches or passes the target, for example p = 25 with "~20",
                    ' no spaces are sent, but p is still reset to the target below.
                    If TxtLen < 1 Then
                        TxtLen = 0
                    Else
                        x = x.PadRight(TxtLen, CType(" ", Char))
                        PrintThis(x)
                    End If
                    p = CInt(Val(CurLine.Substring(1, CurLine.Length - 1).Trim))
                End If

                'Turn off the reverse for the receipt printer

                If CurLine.Substring(0, 1) = "%" Then
                    SetSerial.SetTheSerialBuffer("")
                End If
            End If 'end IsGoodFileOk = True Do Line Printing Stuff

            ' The check for 2 runs before the start marker can set 2, so the marker line and the
            ' line after it are handled under the old state. With the marker at record 10, output
            ' begins at record 12.
            If PrintCount = 2 Then
                IsGoodFileOk = True
                PrintCount = 0
            End If

            '    Do not print this layout line, until found line with the
            '    start string

            If CurLine.Trim = GetCharVal(PreviousPrintVal) Then
                PrintCount = 2
            End If

            '    Stop printing this layout after the line with the end string

            If PrintCount = 1 Then
                ' The line after an end marker is still handled under the current state before
                ' output stops. With the end marker at record 30, record 31 still prints and
                ' record 32 onward is skipped.
                IsGoodFileOk = False
                PrintCount = 0
            End If

            '    Stop printing Ticket Layout until line with this string

            If CurLine.Trim = GetCharVal(NextPrintVal) Then
                PrintCount = 1
            End If

            ' The loop ends once the reader returns "ERROR", in any letter case. That record has
            ' already passed the command checks above, and its first letter matches no command.
            k = k + 1

        Loop Until CurLine.ToUpper = "ERROR" 'Until Found End of File
    End Sub
    ''' <summary>
    ''' Sends the text as given, with spaces kept, and returns its full length, so padding from '$'
    ''' and '~' reaches the printer exactly.
    ''' </summary>
    Public Function PrintThis(ByVal WhatToPrint As String)

        SetSerial.SetTheSerialBuffer(WhatToPrint)
        Return WhatToPrint.Length

    End Function
    ''' <summary>
    ''' Trims before sending and returns the trimmed length, so "  ABC " sends "ABC" and returns 3,
    ''' while all-space input sends an empty string and returns 0. There is no declared return type,
    ''' so the length comes back as Object and is converted where it is added to p.
    ''' </summary>
    Public Function PrintThisTrimmed(ByVal WhatToPrint As String)
        SetSerial.SetTheSerialBuffer(WhatToPrint.Trim)
        Return WhatToPrint.Trim.Length
    End Function
    ''' <summary>
    ''' Prints every line of ViolationFile from a fixed folder, trimmed, with a 2-dot feed after
    ''' each one. A line that is exactly "-" gives a 30-dot feed instead, and an empty write plus a
    ''' 40-dot feed close the output.
    ''' </summary>
    Sub PrintLongViolation(ByVal ViolationFile As String)

        'Print Long Violation Description and Comments at Bottom
        'of a Ticket, from file on Memory Card

        '**********************************************************************************
        'variables

        'j <integer> record number, CurLine <string> current line in file
        '**********************************************************************************

        Dim j As Integer = 1
        Dim CurLine As String = ""

        ' When the file is missing, nothing at all goes to the printer, not even the setup
        ' sequences.
        If IO.File.Exists("\dordalia\" + ViolationFile) Then

            SetSerial.SetTheSerialBuffer(Chr(27) + "A" + Chr(0))
            SetSerial.SetTheSerialBuffer(Chr(27) + " " + Chr(4))
            SetSerial.SetTheSerialBuffer(Chr(18) + "p" + Chr(0))

            Do

                ' Records are read from j = 1 upward, and j is moved on right after each read.
                CurLine = SearchData.GetRecordNumberNoLength("\dordalia\" + ViolationFile, j)

                'increment record (line) counter
                j = j + 1
                ' The end-of-file result is compared case-insensitively, so a line holding only
                ' "error" also ends the loop and is not printed.
                If CurLine.ToUpper <> "ERROR" Then
                    If CurLine.ToUpper = "-" Then
                        SetSerial.FeedPaperDots2(30)
                    Else
                        PrintThisTrimmed(CurLine)
                        SetSerial.FeedPaperDots2(2)
                    End If

                End If

            Loop Until CurLine.ToUpper = "ERROR"  'Reached End Of File  

            ' This runs only after the whole file has been read, and it separates the text from
            ' whatever is printed next.
            SetSerial.SetTheSerialBuffer("")
            SetSerial.FeedPaperDots2(40)
        End If

    End Sub
End Module
