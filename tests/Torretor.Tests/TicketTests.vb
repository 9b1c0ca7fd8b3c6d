' Ticket issuance from the main menu: the walk through the ticket order, printing, void, reprint
' and upload, and the rules the ticket rests on.
Imports System.Text.RegularExpressions

''' <summary>
''' Every test runs its body inside Device.Run and logs in through LogIn; Walk and Pick then drive
''' the screens as an officer would, and Columns builds the fixed-width records the saved files are
''' compared with.
''' </summary>
Public Class TicketTests
    ''' <summary>Walks screens: "Screen[=text][:Button]" waits for the screen, types the text into its
    ''' box and presses the button (Button1 unless named) once it shows.</summary>
    Private Shared Sub Walk(ByVal ParamArray steps() As String)
        For Each s As String In steps
            ' Group 1 is the screen's type name, group 2 the text after "=" up to any ":", and
            ' group 3 the button; "FPlate=" matches group 2 with an empty value and so clears the
            ' box, while "FState" leaves the box as the screen filled it.
            Dim m As Match = Regex.Match(s, "^(\w+)(?:=([^:]*))?(?::(\w+))?$")
            Dim screen As Form = Nothing
            Try
                ' WaitFor is generic, so the screen's type is looked up by name in the Torretor
                ' namespace of the assembly holding FSelFunc, and WaitFor is invoked through
                ' reflection with the argument 10.
                screen = CType(GetType(Device).GetMethod("WaitFor").MakeGenericMethod(GetType(FSelFunc).Assembly.GetType("Torretor." & m.Groups(1).Value)).Invoke(Nothing, {10}), Form)
            Catch ex As Reflection.TargetInvocationException
                ' Reflection wraps whatever WaitFor throws, so the inner exception is rethrown to
                ' make a screen that never came fail with WaitFor's own error.
                Throw ex.InnerException
            End Try
            If m.Groups(2).Success Then
                ' Concat keeps TextBox2 ahead of TextBox1, so on a screen with both the text goes
                ' into TextBox2; a screen with neither throws from First.
                CType(screen.Controls.Find("TextBox2", True).Concat(screen.Controls.Find("TextBox1", True)).First(), TextBox).Text = m.Groups(2).Value
            End If
            Dim button As Control = screen.Controls.Find(If(m.Groups(3).Success, m.Groups(3).Value, "Button1"), True)(0)
            Dim until As DateTime = DateTime.Now.AddSeconds(10)
            ' A screen may show its button only after some work, and a hidden button ignores
            ' PerformClick, so messages are pumped for up to ten seconds until it shows; after
            ' that the click is tried anyway.
            Do Until button.Visible OrElse DateTime.Now > until
                Pump(20)
            Loop
            CType(button, Button).PerformClick()
            ' Lets the click's handlers, and any screen they open, run before the next step starts
            ' waiting.
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>Pairs the printer, logs in, gives officer, badge and court date, and opens the menu.</summary>
    Private Shared Function LogIn() As FSelFunc
        ' offorder.a lists the setup screens in the order they open, ending at the main menu, and
        ' the walk below answers them in that same order, accepting FCourtDate and FMessages as
        ' shown.
        WriteDeviceFile("offorder.a", "OfficerForm", "BadgeForm", "CourtForm", "MainForm")
        Dim start As New Form1
        start.Show()
        Walk("FUnitNumber=printer", "FPassword=1234", "FOfficer=jones", "FBadge=123", "FCourtDate", "FMessages")
        Return WaitFor(Of FSelFunc)()
    End Function

    Private Shared Sub Pick(ByVal description As String)
        ' Waiting for the menu first lets Pick follow a walk that ends while the menu is still
        ' coming back.
        Dim menu As FSelFunc = WaitFor(Of FSelFunc)()
        menu.ListBox1.SelectedItem = description
        menu.Button1.PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>A line of values at the given columns, padded to a width.</summary>
    Private Shared Function Columns(ByVal width As Integer, ByVal ParamArray at() As Object) As String
        ' at holds column and value pairs in rising column order; Columns(10, 0, "AB", 5, "C")
        ' grows "AB", then "AB   C", and pads that to ten characters.
        Dim line As String = ""
        For i As Integer = 0 To at.Length - 1 Step 2
            ' PadRight never shortens, so a value longer than its column's room pushes every later
            ' value right instead of being cut.
            line = line.PadRight(CInt(at(i))) & CStr(at(i + 1))
        Next
        Return line.PadRight(width)
    End Function

    ''' <summary>The first ticket of the shipped order, from the printer up to the photos.</summary>
    Private Shared ReadOnly FirstTicket() As String = {
        "FPrinterOn:Button2", "FPlate=", "FVin=", "FPlate=abc123", "FState", "FViolate=102", "FComment:BTNYes",
        "FComment1=blocking garage", "FComment2=owner called", "FComment3=",
        "FStreet=MAIN", "FNumber=123", "FDirection=N", "FCrossStreet=OAK", "FStem=3",
        "FMake", "FColor", "FBody", "FPlateType=P", "FExtdType", "FLicColor",
        "FPlateYear=2026", "FMonth=6", "FPermit=", "FBeat=01", "FFirstName=john", "FLastName=doe",
        "FAddress1=1 main st", "FAddress2=", "FAddrCity=austin", "FAddrState=tx", "FAddrZip=78701",
        "FDriversLic=d1234567", "FAddFee="}

    <Fact>
    Sub TwoTicketsArePrintedAndSavedAsTyped()
        Device.Run(Sub()
                       LogIn()
                       ' Printer output is compared from this offset on, so text printed while
                       ' logging in is left out.
                       Dim before As Integer = Printed().Length
                       Dim started As DateTime = DateTime.Now
                       Pick("ISSUE TICKET")
                       ' An empty plate goes to the VIN screen and an empty VIN back to the plate.
                       Walk(FirstTicket)
                       ' Two camera confirmations before the refusal take the two photos,
                       ' 10000001-1.jpg and 10000001-2.jpg, looked for at the end; FUploadNow's
                       ' Button1 leaves the ticket files on the device.
                       Walk("FCamera:BTNYes", "FCamera:BTNYes", "FCamera:BtnNo", "FDallasNumber=", "FPrintForm:BtnNo", "FUploadNow:Button1")
                       WaitFor(Of FPrintPics)().CheckBox1.Checked = True
                       Walk("FPrintPics")
                       Pick("ISSUE TICKET")
                       ' An unknown violation code is refused; the permit is on the list.
                       Walk("FPrinterOn:Button2", "FPlate=xyz789", "FState=CA", "FViolate=999", "FViolate=101",
                            "FStreet=ELM", "FNumber=450", "FCrossStreet=1ST", "FStem=12",
                            "FMake", "FColor", "FBody", "FPlateType=C", "FExtdType", "FLicColor",
                            "FPlateYear=2025", "FMonth=12", "FPermit=p1001", "FDetails", "FBeat=02", "FFirstName=", "FLastName=",
                            "FAddress1=", "FAddress2=", "FAddrCity=", "FAddrState=", "FAddrZip=",
                            "FDriversLic=", "FAddFee=7.5", "FCamera:BtnNo", "FDallasNumber=m77", "FPrintForm:BtnNo", "FUploadNow:Button1")
                       ' Waiting for the menu ensures both tickets are saved before the files are
                       ' read.
                       WaitFor(Of FSelFunc)()
                       Dim ended As DateTime = DateTime.Now

                       Dim tickets() As String = DeviceLines("ticket.r")
                       Dim today As String = Date.Today.ToString("yyMMdd")
                       ' FCourtDate was accepted as shown during LogIn, and the records expect its
                       ' date 21 days after today.
                       Dim court As String = Date.Today.AddDays(21).ToString("yyMMdd")
                       ' Columns 35 to 38 hold the time as HHmm; fixed-width digit strings compare
                       ' in the same order as the times within one day.
                       Dim time1 As String = tickets(0).Substring(35, 4)
                       Assert.InRange(time1, started.ToString("HHmm"), ended.ToString("HHmm"))
                       ' The citation numbers follow the "7" rule of the last test: 1000000 leaves
                       ' 1 when divided by 7, giving 10000001, and 1000001 leaves 2, giving
                       ' 10000012. Typed text is upper-cased, year and month take two digits each,
                       ' "2026" as 26 and "6" as 06, and the second ticket has no direction at
                       ' column 91.
                       Assert.Equal({Columns(114, 0, "10000001", 8, "01", 12, "JONES", 24, "123", 29, today, 35, time1, 39, "ABC123", 56, "P", 57, "26", 59, "06",
                                             65, "FO", 67, "TX", 69, "W", 71, "S", 72, "102", 85, "123", 91, "N", 92, "001", 108, court),
                                     Columns(114, 0, "10000012", 8, "02", 12, "JONES", 24, "123", 29, today, 35, tickets(1).Substring(35, 4), 39, "XYZ789", 56, "C", 57, "25", 59, "12",
                                             65, "TO", 67, "CA", 69, "R", 71, "P", 72, "101", 85, "450", 92, "003", 108, court)}, tickets)
                       Dim paper As String = Printed().Substring(before)
                       ' The time prints with a colon, "1435" as "14:35"; state codes print
                       ' spelled out, TX as TEXAS, and the typed fee 7.5 as $ 7.50.
                       For Each text As String In {"CITATION NO: 10000001", "TIME: " & time1.Insert(2, ":"), "PLATE: ABC123  STATE: TEXAS", "PARKED IN ALLEY",
                                                   "BLOCKING GARAGE", "LOCATION: 123 NORTH MAIN ST", "MAKE: FORD  COLOR: WHITE", "NAME: JOHN DOE", "FINE: $ 30.00",
                                                   "CITATION NO: 10000012", "PLATE: XYZ789  STATE: CALIFORNIA", "PERMIT: P1001", "FINE: $ 32.50", "Fee: $ 7.50", "AFTER 30 DAYS: $ 57.50"}
                           Assert.Contains(text, paper)
                       Next
                       ' Code 39: glyphs "*" (dots: bar 1, space 3, bar 1, space 1, bar 3 ...), "0", "1", then the code.
                       Dim star As String = String.Concat("100010111011101".PadRight(24, "0"c).Select(Function(c) If(c = "1"c, New String(Chr(255), 3), New String(Chr(0), 3))))
                       Assert.Contains(Chr(18) & "P" & Chr(176) & Chr(178) & Chr(24) & Chr(24) & star, paper)
                       ' With 176 as "*", 177 as "0" and 178 as "1", the codes 176 178 177 177 177
                       ' 177 177 177 178 176 print "*10000001*", the first citation number between
                       ' asterisks.
                       Assert.Contains(Chr(176) & Chr(178) & Chr(177) & Chr(177) & Chr(177) & Chr(177) & Chr(177) & Chr(177) & Chr(178) & Chr(176), paper)
                       ' Subset, with the file's lines first, requires every listed record among
                       ' them; each record is the citation number, a three-letter tag and a value,
                       ' and typed text is upper-cased, m77 as M77.
                       Assert.Subset(New HashSet(Of String)(DeviceLines("addi.r").Select(Function(l) l.TrimEnd())),
                                     New HashSet(Of String)({"10000001CO1BLOCKING GARAGE", "10000001CO2OWNER CALLED", "10000001XSTOAK AVE", "10000012FE27.50", "10000012MTRM77"}))
                       ' The book record keeps the next number to issue at columns 113 to 120;
                       ' after two tickets it is 10000023, since 1000002 leaves 3 when divided by
                       ' 7.
                       Assert.Equal("10000023", DeviceLines("DORDALIA.J")(0).Substring(113, 8))
                       ' pict.r lists one picture, although the second photo also stays on disk.
                       Assert.StartsWith("10000001-1.jpg", DeviceLines("pict.r").Single())
                       Assert.True(File.Exists("/dordalia/pictures/10000001-2.jpg"))
                   End Sub)
    End Sub

    <Fact>
    Sub MenuListsMenuAAndEscLogsOff()
        Device.Run(Sub()
                       ' The blank middle line yields no menu entry, and each line's first eight
                       ' characters are a code the list does not show.
                       WriteDeviceFile("MENU.A", "TICKET  ISSUE TICKET", "", "REPRINT REPRINT LAST TICKET")
                       Assert.Equal({"ISSUE TICKET", "REPRINT LAST TICKET"}, LogIn().ListBox1.Items.Cast(Of String)())
                       Pick("ISSUE TICKET")
                       ' After the pick, slots 79 to 81 hold the entry's code, its description and
                       ' the code again.
                       Assert.Equal({"TICKET", "ISSUE TICKET", "TICKET"}, {GetCharVal(79), GetCharVal(80), GetCharVal(81)})
                       ' FPrinterOn's default button returns to the menu, whose Button2 then logs
                       ' off to the password screen.
                       Walk("FPrinterOn", "FSelFunc:Button2")
                       WaitFor(Of FPassword)()
                   End Sub)
    End Sub

    <Fact>
    Sub AnAbandonedTicketIsVoidedByTheMenu()
        Device.Run(Sub()
                       LogIn()
                       Dim before As Integer = Printed().Length
                       Pick("ISSUE TICKET")
                       Walk(FirstTicket)
                       Walk("FCamera:BTNYes", "FCamera:Button2", "FLineCount")
                       WaitFor(Of FSelFunc)()
                       Dim void As String = Columns(63, 5, "VOID", 14, "10000001", 27, Date.Today.ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture), 40, GetCharVal(45), 50, "JONES")
                       ' The photo taken before the ticket was left is removed with it.
                       Assert.Empty(Directory.GetFiles("/dordalia/pictures", "*.jpg"))
                       ' Without LINECOUNT the menu stays after the void.
                       SetCustom("LC", "NO")
                       Pick("ISSUE TICKET")
                       Walk("FPrinterOn:Button2", "FPlate=def456", "FState:Button2")
                       ' Pump gives any FLineCount a chance to open before the check below.
                       Pump()
                       Assert.Empty(Application.OpenForms.OfType(Of FLineCount)())
                       ' The second void line, from the ticket left at the state screen, is
                       ' compared only on its first 22 characters, which carry the same number
                       ' 10000001.
                       Assert.Equal({void, "     VOID     10000001"}, DeviceLines("void.r").Select(Function(l, i) If(i = 0, l, l.Substring(0, 22))))
                       Assert.Equal(2, Regex.Matches(Printed().Substring(before), "--VOID VOID VOID VOID VOID VOID--").Count)
                       Assert.Empty(DeviceLines("ticket.r"))
                       ' Voided numbers are not used up: the book still offers 10000001 next, and
                       ' ticket.r holds no record of either ticket.
                       Assert.Equal("10000001", DeviceLines("DORDALIA.J")(0).Substring(113, 8))
                   End Sub)
    End Sub

    <Fact>
    Sub APrinterPortThatWillNotOpenKeepsTheTicketAtTheConnection()
        Device.Run(Sub()
                       LogIn()
                       Pick("ISSUE TICKET")
                       Dim printerOn As FPrinterOn = WaitFor(Of FPrinterOn)()
                       ' The printer port is opened through the COM8 file in the run folder;
                       ' renaming it makes the open fail, and the Finally restores it even if the
                       ' click throws.
                       Dim port As String = Path.Combine(RunFolder(), "COM8")
                       File.Move(port, port & ".off")
                       Try
                           printerOn.Button2.PerformClick()
                       Finally
                           File.Move(port & ".off", port)
                       End Try
                       Assert.Equal("Connection Failed, Please Reset the Printer", printerOn.Label3.Text)
                       ' The connection screen stays open with its message instead of moving on to
                       ' the ticket.
                       Assert.False(printerOn.IsDisposed)
                   End Sub)
    End Sub

    <Fact>
    Sub ReprintPrintsTheLastSavedTicketAgain()
        Device.Run(Sub()
                       ' ticorder.a sets the order of the ticket screens, replacing the longer
                       ' order FirstTicket walks.
                       WriteDeviceFile("ticorder.a", "PlateForm", "*VEHICLE", "ViolateForm", "PrintForm")
                       LogIn()
                       Pick("ISSUE TICKET")
                       Walk("FPrinterOn:Button2", "FPlate=def456", "FState", "FViolate=105", "FSticker=s123", "FPrintForm:BtnNo", "FUploadNow:Button1")
                       ' A new ticket left before the printer clears the ticket's slots.
                       Pick("ISSUE TICKET")
                       Walk("FPrinterOn")
                       Dim before As Integer = Printed().Length
                       Pick("REPRINT LAST TICKET")
                       ' The "." accepts any one character between "CITATION NO: " and the number.
                       Assert.Matches("(?s)DEMOCITY PARKING CITATION.*CITATION NO: .10000001.*PLATE: DEF456.*NO RESIDENT STICKER.*FINE: \$ 50.00", Printed().Substring(before))
                       Assert.True(WaitFor(Of FSelFunc)().Button1.Visible)
                   End Sub)
    End Sub

    <Fact>
    Sub UploadSendsTheFilesToTheServerAndDeletesThem()
        Device.Run(Sub()
                       Dim server As String = Path.Combine(RunFolder(), "www", "DemoTickets")
                       ' Reads every server file whose name matches a pattern, so content can be
                       ' looked for without knowing the name given on upload.
                       Dim onServer = Function(name As String) Directory.GetFiles(server, name).Select(Function(f) File.ReadAllText(f)).ToArray()
                       WriteDeviceFile("ticorder.a", "PlateForm", "*VEHICLE", "ViolateForm", "CameraForm", "PrintForm")
                       LogIn()
                       Pick("ISSUE TICKET")
                       Walk("FPrinterOn:Button2", "FPlate=abc123", "FState", "FViolate=105", "FSticker=s123", "FCamera:BTNYes", "FCamera:BtnNo", "FPrintForm:BtnNo")
                       ' Read before the upload, which deletes the file.
                       Dim ticket As String = File.ReadAllText("/dordalia/ticket.r")
                       Walk("FUploadNow:Button2", "FPrintPics")
                       WaitFor(Of FSelFunc)()
                       Assert.Contains(ticket, onServer("TICK0001_*.R"))
                       Assert.Empty(DeviceLines("ticket.r").Concat(DeviceLines("addi.r")).Concat(Directory.GetFiles("/dordalia/pictures", "*.jpg")))

                       ' End of day: every file of the day goes up except today's chalks; older chalk files go
                       ' up under their own names.
                       Dim files() As String = {"ticket.r", "addi.r", "void.r", "hitt.r", "chec.r", "pict.r", "CHAL0001_010125.R", "CHAL0001_010225.R", "DL0001_1.r"}
                       For Each name As String In files
                           ' Each file gets one line of its own name, so its server copy can be
                           ' told apart by content.
                           WriteDeviceFile(name, name & " LINE")
                       Next
                       ' Named with today as MMddyy, so it differs from the two older chalk files
                       ' above.
                       Dim chalks As String = "CHAL0001_" & Date.Today.ToString("MMddyy") & ".R"
                       WriteDeviceFile(chalks, "TODAY")
                       WriteDeviceFile("pictures/10000099-1.jpg", "PHOTO")
                       Pick("END OF DAY UPLOAD")
                       Walk("FUploadNow:Button2")
                       WaitFor(Of FSelFunc)()
                       For Each name As String In files
                           ' Server names start with the local name's first four characters
                           ' upper-cased: ticket.r is found as TICK* and DL0001_1.r as DL00*,
                           ' while both older chalk files land under CHAL*.
                           Assert.Contains(name & " LINE" & vbCrLf, onServer(name.Substring(0, 4).ToUpper & "*"))
                       Next
                       Assert.Equal("PHOTO" & vbCrLf, File.ReadAllText(Path.Combine(server, "pictures", "10000099-1.jpg")))
                       ' Where keeps the listed order, so after the upload exactly DORDALIA.J and
                       ' today's chalk file remain on the device, and the photo is gone.
                       Assert.Equal({"DORDALIA.J", chalks}, files.Concat({"DORDALIA.J", chalks, "pictures/10000099-1.jpg"}).Where(Function(n) File.Exists("/dordalia/" & n)))
                   End Sub)
    End Sub

    <Fact>
    Sub AVoidFileWithABlankLineAndABareLineFeedGoesUpAsItIs()
        Device.Run(Sub()
                       Dim voids As String = "10000001 VOID" & vbCrLf & vbCrLf & "10000002 VOID" & vbLf
                       ' Written directly so the file holds exactly these characters, the CRLF
                       ' pairs around the blank line and the bare LF at the end.
                       File.WriteAllText("/dordalia/void.r", voids)
                       LogIn()
                       Pick("END OF DAY UPLOAD")
                       Walk("FUploadNow:Button2")
                       WaitFor(Of FSelFunc)()
                       Assert.False(File.Exists("/dordalia/void.r"))
                       ' The server copy must contain the whole text, line endings included.
                       Assert.Contains(voids, Directory.GetFiles(Path.Combine(RunFolder(), "www", "DemoTickets"), "VOID*").Select(Function(f) File.ReadAllText(f)))
                   End Sub)
    End Sub

    <Fact>
    Sub TheLayoutPrintsBySectionOrWholeAtTheEndAndASecondTicketFollows()
        Device.Run(Sub()
                       WriteDeviceFile("ticorder.a", "PlateForm", "*VEHICLE", "ViolateForm", "CommentForm", "PrintForm")
                       LogIn()
                       ' With CL set to YES each section prints as its screens are passed, so the
                       ' plate section is out before the violation screen opens.
                       SetCustom("CL", "YES")
                       Dim before As Integer = Printed().Length
                       Pick("ISSUE TICKET")
                       Walk("FPrinterOn:Button2", "FPlate=def456", "FState")
                       WaitFor(Of FViolate)()
                       Dim head As String = Printed().Substring(before)
                       Assert.Contains("PLATE: DEF456", head)
                       Assert.DoesNotContain("VIOLATION", head)
                       ' Comments come from the order file: none for 107, asked for 102 (the second ticket).
                       Walk("FViolate=107", "FPrintForm:BTNYes", "FViolate=102", "FComment:BtnNo", "FPrintForm:BtnNo", "FUploadNow:Button1")
                       WaitFor(Of FSelFunc)()
                       Dim paper As String = Printed().Substring(before)
                       ' Two citations come out under a single printed header.
                       Assert.Single(Regex.Matches(paper, "DEMOCITY PARKING CITATION"))
                       For Each text As String In {"VIOLATION: 107", "WARNING ONLY", "COURT DATE: " & Chr(27), "CITATION NO: 10000012", "VIOLATION: 102"}
                           Assert.Contains(text, paper)
                       Next
                       Assert.DoesNotContain("NO COMMENT", paper)
                       ' Plate at columns 39 to 44 and violation at 72 to 74, where Columns puts
                       ' them in the first test.
                       Assert.Equal({"DEF456107", "DEF456102"}, DeviceLines("ticket.r").Select(Function(l) l.Substring(39, 6) & l.Substring(72, 3)))

                       ' Printing at the end: nothing before the print screen, then the whole layout.
                       SetCustom("PE", "YES")
                       before = Printed().Length
                       Pick("ISSUE TICKET")
                       Walk("FPrinterOn:Button2", "FPlate=xyz789", "FState")
                       WaitFor(Of FViolate)()
                       Assert.Equal(before, Printed().Length)
                       Walk("FViolate=101", "FPrintForm:BtnNo", "FUploadNow:Button1")
                       WaitFor(Of FSelFunc)()
                       ' The whole layout comes out in order, and the third ticket of this test
                       ' takes 10000023.
                       Assert.Matches("(?s)DEMOCITY PARKING CITATION.*PLATE: XYZ789.*VIOLATION: 101.*CITATION NO: 10000023", Printed().Substring(before))
                   End Sub)
    End Sub

    <Fact>
    Sub TicketLookupsRefuseRecordsTooShortAndABodyTypedFreeIsKept()
        Device.Run(Sub()
                       WriteDeviceFile("ticorder.a", "PlateForm", "NewTypeForm", "ViolateForm", "BodyForm", "PrintForm")
                       ' The records differ in length: CA's is 18 characters and TX's 16; below,
                       ' P's is 15, C's 13 and M's 14.
                       WriteDeviceFile("state.t", "CACALIFORNIA      ", "TXTEXAS         ")
                       WriteDeviceFile("type.t", "P  PASSENGER  P", "C  COMMERCIAL", "M  MOTORCYCLE ")
                       LogIn()
                       Pick("ISSUE TICKET")
                       Walk("FPrinterOn:Button2", "FPlate=new111")
                       ' Records shorter than a screen reads show NOT FOUND, and Enter refuses them.
                       Dim state As FState = WaitFor(Of FState)()
                       Assert.Equal("NOT FOUND", state.Label1.Text)
                       state.TextBox2.Text = "TX"
                       Assert.Equal("NOT FOUND", state.Label1.Text)
                       ' Only CA, the longer record, is taken.
                       Walk("FState=CA")
                       Dim type As FNewPlateType = WaitFor(Of FNewPlateType)()
                       ' BtnRight steps through the types; after two steps Enter meets a type the
                       ' screen refuses with Invalid Type.
                       type.BtnRight.PerformClick()
                       Assert.Equal("NOT FOUND", type.Label1.Text)
                       type.BtnRight.PerformClick()
                       type.Button1.PerformClick()
                       Assert.Equal("Invalid Type", Messages.Last)
                       type.TextBox2.Text = "C"
                       ' C's 13-character record is not found either, while P's 15-character one
                       ' is taken in the walk below.
                       Assert.Equal("NOT FOUND", type.Label1.Text)
                       ' A body matching no record is kept when the screen comes back for a second ticket.
                       Walk("FNewPlateType=P", "FViolate=101", "FBody=zzz", "FPrintForm:BTNYes", "FViolate=101")
                       ' zzz matches no body record, yet shows upper-cased when the body screen
                       ' opens again for the second ticket.
                       Assert.Equal("ZZZ", WaitFor(Of FBody)().Label1.Text)
                   End Sub)
    End Sub

    <Fact>
    Sub TheOrderSkipsABlankRecordAndTheMonthScreenOpensOneScreen()
        Device.Run(Sub()
                       ' The record of three spaces must be passed over without opening a screen.
                       WriteDeviceFile("ticorder.a", "PlateForm", "   ", "ViolateForm", "MonthForm", "BeatForm", "PermitForm", "PrintForm")
                       WriteDeviceFile("vboot.t")
                       LogIn()
                       ' An empty vboot list (VB) holds no plate. No plate, and the month bypassed (MR,
                       ' violation without plate month): the beat alone.
                       SetCustom("VB", "VBOOT")
                       SetCustom("MR", "YES")
                       Pick("ISSUE TICKET")
                       ' FBeat's Button2 ends the ticket at FLineCount, and the permit screen
                       ' listed after the beat never opens.
                       Walk("FPrinterOn:Button2", "FPlate=noplate", "FState", "FViolate=101", "FBeat:Button2", "FLineCount")
                       Assert.Empty(Application.OpenForms.OfType(Of FPermit)())
                       ' A client with a year screen after the month: that screen alone.
                       SetCustom("MR", "NO")
                       SetCustom("US", "ARTECH")
                       Pick("ISSUE TICKET")
                       Walk("FPrinterOn:Button2", "FPlate=abc123", "FState", "FViolate=101", "FMonth=6")
                       WaitFor(Of FPlateYear)()
                       ' Pump gives a beat screen time to open, if one were going to, before
                       ' checking that none did.
                       Pump()
                       Assert.Empty(Application.OpenForms.OfType(Of FBeat)())
                   End Sub)
    End Sub

    <Fact>
    Sub ABarcodeWithPunctuationGetsAGlyphForEachCharacter()
        Device.Run(Sub()
                       WriteDeviceFile("playout.a", "*START", "*HCode39Plate", "*END")
                       ' The third line of Reprint.txt holds the plate AB-1.2 that the barcode
                       ' prints.
                       WriteDeviceFile("Reprint.txt", "", "", "AB-1.2")
                       LogIn()
                       Dim before As Integer = Printed().Length
                       Pick("REPRINT LAST TICKET")
                       ' "-.12AB": glyphs 176 to 182, the asterisk and then the dash (bar 1, space 3, bar 1 ...).
                       Dim glyphs As String = Regex.Match(Printed().Substring(before), Chr(18) & "P" & Chr(176) & Chr(182) & Chr(24) & Chr(24) & "(.*?)" & Chr(18) & "O", RegexOptions.Singleline).Groups(1).Value
                       ' Seven glyphs at 72 bytes each: the asterisk and the six distinct
                       ' characters of AB-1.2 in character order.
                       Assert.Equal(7 * 72, glyphs.Length)
                       Dim dash As String = String.Concat("100010101110111".PadRight(24, "0"c).Select(Function(c) If(c = "1"c, New String(Chr(255), 3), New String(Chr(0), 3))))
                       ' The dash, lowest-coded after the asterisk, is the second glyph, bytes 72
                       ' to 143.
                       Assert.Equal(dash, glyphs.Substring(72, 72))
                   End Sub)
    End Sub

    <Fact>
    Sub CitationNumbersCarryTheBooksCheckDigitAndAUsedUpBookIsRefused()
        Device.Run(Sub()
                       Dim book As String = DeviceLines("DORDALIA.J")(0)
                       Dim issue = Function(scheme As String, number As String) As String
                                       ' Rewrites the book record with a scheme at columns 43 to
                                       ' 45 and a stored number at 113 to 120, keeping the rest of
                                       ' the original record.
                                       WriteDeviceFile("DORDALIA.J", book.Substring(0, 43) & scheme & book.Substring(46, 67) & number & book.Substring(121))
                                       ' GetNextCitationNumber returns False for a number it can
                                       ' issue, and the issued number is then read from slot 1.
                                       Assert.False(GetNextCitationNumber(0))
                                       Return GetCharVal(1)
                                   End Function
                       ' 7: seven digits and their remainder by 7; 11O: a prefix, six digits and 11 less
                       ' their remainder by 11 (10 is X, 11 is 0); otherwise the plain number.
                       Assert.Equal({"10000060", "10999984", "A1234568", "A123454X", "A1234530", "00000042"},
                                    {issue("7  ", "10000069"), issue("7  ", "10999989"), issue("11O", "A1234560"), issue("11O", "A1234540"), issue("11O", "A1234530"), issue("   ", "00000042")})
                       WriteDeviceFile("DORDALIA.J", book.Substring(0, 113) & "10999995" & book.Substring(121))
                       LogIn()
                       Dim shown As Integer = Messages.Count
                       Pick("ISSUE TICKET")
                       Assert.True(WaitFor(Of FSelFunc)().Button1.Visible)
                       ' Picking a ticket from a used-up book shows two messages and returns to
                       ' the menu without opening the printer screen.
                       Assert.Equal({"No Citations Left", "CITATION BOOK REQUESTED"}, Messages.Skip(shown))
                       Assert.Empty(Application.OpenForms.OfType(Of FPrinterOn)())
                   End Sub)
    End Sub
End Class
