Imports System.Reflection

''' <summary>
''' Drives the honor box lot screens and checks the .HON day file for each lot. That file has a
''' header line and then one line per space. Each line holds twenty eight-character blocks, one per
''' pass. A space block is a three-character plate, a status letter and four digits of cents; a
''' header block is two hhmm stamps.
''' </summary>
Public Class HonorBoxTests
    ''' <summary>Pass blocks (plate, status, amount) that nothing has been written to.</summary>
    Private Shared Function Blank(ByVal passes As Integer) As String
        ' A block of four spaces and 0000 is an empty pass, so Blank(3) gives 24 characters.
        Return String.Concat(Enumerable.Repeat("    0000", passes))
    End Function

    ''' <summary>A space's .HON line: lot, date, space number, the given pass blocks, then blanks.</summary>
    Private Shared Function SpaceLine(ByVal lot As String, ByVal day As String, ByVal space As Integer, ByVal ParamArray blocks() As String) As String
        ' The lot name is padded to five characters and the space number to four digits. Blocks
        ' the caller leaves out are filled with Blank up to twenty, so SpaceLine("LOT1", day, 1,
        ' "AAAD0500") has nineteen blank blocks after AAAD0500.
        Return lot.PadRight(5) & day & space.ToString("0000") & String.Concat(blocks) & Blank(20 - blocks.Length)
    End Function

    Private Shared Function OpenHonorBox() As FHBoxMain
        Dim menu As New FSelFunc
        menu.Show()
        ' The menu is chosen by its text rather than a fixed index, so a change in list order does
        ' not move the test.
        menu.ListBox1.SelectedIndex = menu.ListBox1.Items.IndexOf("HONOR BOX LOTS")
        menu.Button1.PerformClick()
        Return WaitFor(Of FHBoxMain)()
    End Function

    Private Shared Sub Rate(ByVal amount As String)
        Dim rates As FRates = WaitFor(Of FRates)()
        Enter(rates.TextBox2, amount, rates.Button1)
    End Sub

    ''' <summary>Types a plate into FHonorLot: its third character stores it, as on the handheld.</summary>
    Private Shared Sub TypePlate(ByVal lot As FHonorLot, ByVal plate As String)
        lot.TextBox1.Text = plate
        ' OnKeyUp is protected, so it is reached through reflection. The key sent does not matter;
        ' the screen reacts to the text already in the box.
        GetType(Control).GetMethod("OnKeyUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(lot.TextBox1, New Object() {New KeyEventArgs(Keys.A)})
        Application.DoEvents()
    End Sub

    Private Shared Function Cash(ByVal ParamArray cents() As String) As FHonorLot
        Dim form As FHonorCash = WaitFor(Of FHonorCash)()
        For Each c As String In cents
            ' Each Enter records the cents for the current space; an empty string leaves that
            ' space with no payment.
            Enter(form.TextBox1, c, form.Button1)
        Next
        ' The Yes is queued before the click, so the Watcher timer answers the message box that
        ' Button2 raises.
        Answer(DialogResult.Yes)
        form.Button2.PerformClick()
        Return WaitFor(Of FHonorLot)()
    End Function

    <Fact>
    Sub TwoPassesOverALotRecordPlatesStatusesAndCashAndUploadThem()
        Device.Run(Sub()
                       ReadCustomLayout()
                       Dim server As String = Path.Combine(RunFolder(), "www", "DemoTickets")
                       For Each old As String In Directory.GetFiles(Path.Combine(server, "WHBox"), "LOT1*").Concat(Directory.GetFiles(server, "HBOXLOT1*"))
                           File.Delete(old)
                       Next
                       ' Pass 1: $5.00 (the day rate) in space 1, $1.00 (the hour rate) in space 2,
                       ' nothing for space 3, which is declined with reason M.
                       Dim main As FHBoxMain = OpenHonorBox()
                       Assert.Equal("MAIN ST LOT", main.Label1.Text.Trim)
                       main.Button1.PerformClick()
                       Rate("  5.00")
                       Rate("  1.00")
                       Dim photos As FHBoxPhotos = WaitFor(Of FHBoxPhotos)()
                       ' Yes once and then No ends the photos; the check below expects exactly one
                       ' JPG uploaded.
                       photos.BTNYes.PerformClick()
                       photos.BtnNo.PerformClick()
                       Dim lot As FHonorLot = Cash("500", "100")
                       TypePlate(lot, "AAA")
                       TypePlate(lot, "BBB")
                       TypePlate(lot, "CCC")
                       Dim prompt As FTicketPrompt = WaitFor(Of FTicketPrompt)()
                       ' The lowercase reason m is stored as M, and BtnNo declines the ticket for
                       ' space 3.
                       Enter(prompt.TextBox2, "m", prompt.BtnNo)
                       lot = WaitFor(Of FHonorLot)()
                       Answer(DialogResult.Yes)
                       lot.Button2.PerformClick()
                       WaitFor(Of FSelFunc)()

                       GetDateTime()
                       Dim day As String = GetCharVal(44)
                       Dim name As String = "LOT1_" & GetCharVal(218)
                       ' Ending the pass uploads the lot file and photos and leaves both device
                       ' folders empty.
                       Assert.Empty(Directory.GetFiles("/dordalia/WHBox", "LOT1*"))
                       Assert.Empty(Directory.GetFiles("/dordalia/pictures/whbox", "*.JPG"))
                       Dim sent As String() = File.ReadAllLines(Path.Combine(server, "WHBox", name & ".HON"))
                       ' Eleven lines are the header plus spaces 1 to 10.
                       Assert.Equal(11, sent.Length)
                       ' The header starts with four zeros and then pass 1's two hhmm stamps; the
                       ' nineteen later passes are blank.
                       Assert.Matches("^LOT1 " & day & "0000\d{8}" & Blank(19) & "$", sent(0))
                       Assert.Equal(SpaceLine("LOT1", day, 1, "AAAD0500"), sent(1))
                       Assert.Equal(SpaceLine("LOT1", day, 2, "BBBH0100"), sent(2))
                       ' 500 cents matches the day rate (D), 100 the hour rate (H), and the
                       ' declined space keeps its reason M with 0000.
                       Assert.Equal(SpaceLine("LOT1", day, 3, "CCCM0000"), sent(3))
                       Assert.Equal(SpaceLine("LOT1", day, 10), sent(10))
                       Dim rates As String() = File.ReadAllLines(Directory.GetFiles(Path.Combine(server, "WHBox"), "LOT1*.RTE").Single())
                       Assert.Equal({"DAY LOT1", "HOURLOT1"}, rates.Select(Function(l) l.Substring(0, 8)))
                       ' The amounts typed as "  5.00" and "  1.00" are stored as 05.00 and 01.00.
                       Assert.Equal({"05.00", "01.00"}, rates.Select(Function(l) l.Substring(l.Length - 5)))
                       Assert.Single(Directory.GetFiles(server, "HBOXLOT1*.JPG"))

                       ' Pass 2 downloads the lot again: space 1 unpaid after a paid day (P), $5.00
                       ' for a new plate in space 2, space 3 keeps its reason, space 4 is ticketed.
                       main = OpenHonorBox()
                       main.Button1.PerformClick()
                       Rate("  5.00")
                       Rate("  1.00")
                       WaitFor(Of FHBoxPhotos)().BtnNo.PerformClick()
                       ' Space 1 gets no cash this pass and space 2 gets 500 cents.
                       lot = Cash("", "500")
                       TypePlate(lot, "AAA")
                       TypePlate(lot, "DDD")
                       TypePlate(lot, "CCC")
                       TypePlate(lot, "EEE")
                       ' Accepting the ticket prompt for space 4 leaves the honor box for the
                       ' plate screen, with the slots below set for the ticket.
                       WaitFor(Of FTicketPrompt)().BTNYes.PerformClick()
                       WaitFor(Of FPlate)()
                       Assert.Equal("YES", GetCharVal(156))
                       Assert.Equal("TICKET", GetCharVal(81))
                       Assert.Equal("4", GetCharVal(279))
                       Assert.Equal("5", GetCharVal(158))

                       Dim lines As String() = DeviceLines("WHBox/" & name & ".HON")
                       ' Position 15 is after the five-character lot, the six-character day and
                       ' 0000, so pass 1's stamps are carried over. Pass 2 has a start time but an
                       ' end of 0000, because the pass is left at the ticket prompt.
                       Assert.Matches("^LOT1 " & day & "0000" & sent(0).Substring(15, 8) & "\d{4}0000" & Blank(18) & "$", lines(0))
                       ' AAA with no cash after a paid day gets P, DDD paying 500 gets D, CCC
                       ' keeps M, and EEE in the empty space 4 gets T.
                       Assert.Equal(SpaceLine("LOT1", day, 1, "AAAD0500", "AAAP0000"), lines(1))
                       Assert.Equal(SpaceLine("LOT1", day, 2, "BBBH0100", "DDDD0500"), lines(2))
                       Assert.Equal(SpaceLine("LOT1", day, 3, "CCCM0000", "CCCM0000"), lines(3))
                       Assert.Equal(SpaceLine("LOT1", day, 4, "    0000", "EEET0000"), lines(4))
                   End Sub)
    End Sub

    <Fact>
    Sub ALotWithoutRateFlagsIsBuiltAtOnceAndEndsOnTheMenu()
        Device.Run(Sub()
                       ' With WH and TP set to NO, the lot goes straight from the main screen to
                       ' the cash screen, without rate or photo screens.
                       SetCustom("WH", "NO")
                       SetCustom("TP", "NO")
                       Dim main As FHBoxMain = OpenHonorBox()
                       main.TextBox2.Text = "LOT2"
                       Assert.Equal("OAK AVE LOT", main.Label1.Text.Trim)
                       main.Button1.PerformClick()
                       Dim lot As FHonorLot = Cash("200")
                       ' LOT2's spaces are numbered from 101, and the lot screen starts on the
                       ' first.
                       Assert.Equal("101", lot.TextBox2.Text)
                       TypePlate(lot, "XYZ")
                       Answer(DialogResult.Yes)
                       lot.Button2.PerformClick()
                       WaitFor(Of FSelFunc)()

                       GetDateTime()
                       Dim day As String = GetCharVal(44)
                       Dim lines As String() = DeviceLines("WHBox/LOT2_" & GetCharVal(218) & ".HON")
                       ' A header and five spaces, 101 to 105.
                       Assert.Equal(6, lines.Length)
                       Assert.Equal(SpaceLine("LOT2", day, 101, "XYZH0200"), lines(1))
                       Assert.Equal(SpaceLine("LOT2", day, 105), lines(5))
                   End Sub)
    End Sub

    <Fact>
    Sub ALotRecordWithAShortNameIsShown()
        Device.Run(Sub()
                       WriteDeviceFile("honorlot.a", "LOT3 BACK ALLEY LOT")
                       ' The name is shown as it stands, without the Trim that the LOT1 check
                       ' needs.
                       Assert.Equal("BACK ALLEY LOT", OpenHonorBox().Label1.Text)
                   End Sub)
    End Sub

    <Fact>
    Sub HowManyPassesCountsStampedPassesAndCallsAnotherDayFull()
        Device.Run(Sub()
                       SetCustom("WH", "NO")
                       GetDateTime()
                       Dim today As String = "\dordalia\WHBox\LOT1_" & GetCharVal(218) & ".HON"
                       ' A lot file that does not exist counts as no passes.
                       Assert.Equal(0, HowManyPasses(today))
                       WriteDeviceFile("WHBox/LOT1_" & GetCharVal(218) & ".HON", "LOT1 " & GetCharVal(44) & "0000" & "08000815" & "09000930" & Blank(18))
                       ' Two stamped header blocks followed by eighteen blank ones count as two
                       ' passes.
                       Assert.Equal(2, HowManyPasses(today))
                       WriteDeviceFile("WHBox/FULL.HON", "LOT1 " & GetCharVal(44) & "0000" & String.Concat(Enumerable.Repeat("08000815", 20)))
                       Assert.Equal(20, HowManyPasses("\dordalia\WHBox\FULL.HON"))

                       ' The screen offers the two passes for editing and refuses a third.
                       Dim main As FHBoxMain = OpenHonorBox()
                       Assert.Equal("Checks: 2", main.Label2.Text)
                       main.Button3.PerformClick()
                       ' Asking to edit pass 3 after two passes is refused with a message, and the
                       ' screen stays open.
                       Enter(main.TextBox1, "3", main.Button1)
                       Assert.Equal("Pass Number is too high or low. 2 passes have been completed.", Messages.Single())

                       ' A file from another day counts as full: the lot cannot be checked.
                       WriteDeviceFile("WHBox/LOT1_" & GetCharVal(218) & ".HON", "LOT1 0001010000" & Blank(20))
                       Assert.Equal(20, HowManyPasses(today))
                       main.TextBox2.Text = "LOT1"
                       Assert.Equal("Different Day", main.Label2.Text)
                       main.Button1.PerformClick()
                       ' Pressing Button1 on a lot dated another day raises the unload message
                       ' instead of opening the lot.
                       Assert.Equal("This chip has data from a different day on it.  Please unload the chip.", Messages.Last())
                   End Sub)
    End Sub

    <Fact>
    Sub TheDayListHasOneFixedLineForTheLotAndEachSpace()
        Device.Run(Sub()
                       GetDateTime()
                       StoreCharVal(257, "\dordalia\WHBox\LOT3.HON")
                       StoreCharVal(149, "   3")
                       StoreCharVal(155, "     ")
                       ' ExpandHonorList builds the file from slot 257's path and slot 149's
                       ' count. It leaves long 9 at 3 and long 12 at 1, the same pair that the
                       ' next test sets by hand for nine spaces starting at 1.
                       ExpandHonorList("LOT3")
                       Assert.Equal(3, GetLongVal(9))
                       Assert.Equal(1, GetLongVal(12))
                       ' Each line is 175 characters (5 + 6 + 4 + 160) plus CRLF, or 177 bytes, so
                       ' four lines are the header and spaces 1 to 3.
                       Assert.Equal(4 * 177, New FileInfo("/dordalia/WHBox/LOT3.HON").Length)
                       Dim lines As String() = DeviceLines("WHBox/LOT3.HON")
                       Assert.Equal("LOT3 " & GetCharVal(44) & "0000" & Blank(20), lines(0))
                       Assert.Equal(SpaceLine("LOT3", GetCharVal(44), 3), lines(3))
                   End Sub)
    End Sub

    <Fact>
    Sub EachSpaceGetsTheStatusItsPaymentAndEarlierPassesGiveIt()
        Device.Run(Sub()
                       ' Pass 2 of a lot whose day rate is $5.00, hour $1.00, half hour $0.50; the
                       ' pass 1 start stamp is 11:30 and the time now 12:00.
                       GetDateTime()
                       Dim d As String = GetCharVal(44)
                       ' The header's pass 1 stamps are 11:30 and 11:40. Spaces 1 to 4 already
                       ' hold pass 2 cash, spaces 6 to 8 have pass 1 entries, and spaces 5 and 9
                       ' are empty.
                       WriteDeviceFile("WHBox/LOT9.HON", "LOT9 " & d & "0000" & "11301140" & Blank(19),
                                       SpaceLine("LOT9", d, 1, "    0000", "    0500"),
                                       SpaceLine("LOT9", d, 2, "    0000", "    0100"),
                                       SpaceLine("LOT9", d, 3, "    0000", "    0050"),
                                       SpaceLine("LOT9", d, 4, "    0000", "    0025"),
                                       SpaceLine("LOT9", d, 5),
                                       SpaceLine("LOT9", d, 6, "EEET0000"),
                                       SpaceLine("LOT9", d, 7, "FFFD0500"),
                                       SpaceLine("LOT9", d, 8, "GGGH0100"),
                                       SpaceLine("LOT9", d, 9))
                       StoreCharVal(257, "\dordalia\WHBox\LOT9.HON")
                       StoreCharVal(150, "05.00")
                       StoreCharVal(151, "01.00")
                       StoreCharVal(152, "0.50")
                       StoreCharVal(156, "DONE")
                       StoreCharVal(157, "1200")
                       StoreLongVal(9, 9)
                       StoreLongVal(12, 1)
                       StoreLongVal(194, 2)
                       Dim lot As New FHonorLot
                       lot.Show()
                       For Each plate As String In {"AAA", "BBB", "CCC"}
                           TypePlate(lot, plate)
                       Next
                       ' Button4 and BtnRight handle spaces 4 and 5 without typing plates, so EEE
                       ' through HHH land on spaces 6 to 9.
                       lot.Button4.PerformClick()
                       lot.BtnRight.PerformClick()
                       lot.Button4.PerformClick()
                       lot.BtnRight.PerformClick()
                       For Each plate As String In {"EEE", "FFF", "GGG", "HHH"}
                           TypePlate(lot, plate)
                       Next
                       ' HHH in space 9 has no payment, so the ticket prompt opens; waiting for it
                       ' makes sure all nine statuses are written before the file is read.
                       WaitFor(Of FTicketPrompt)()

                       ' Offset 26 is the fourth character of the second block (15 + 8 + 3), the
                       ' pass 2 status letter of each space.
                       Dim statuses As String = String.Concat(DeviceLines("WHBox/LOT9.HON").Skip(1).Select(Function(l) l.Substring(26, 1)))
                       ' Reading spaces 1 to 9: 500, 100 and 50 cents give D, H and A; 25 cents
                       ' gives $. Space 5 gives E, repeat plate EEE gives S, FFF after a paid day
                       ' gives P, GGG after an hour paid at 11:30 gives L, and new plate HHH gives
                       ' T.
                       Assert.Equal("DHA$ESPLT", statuses)
                   End Sub)
    End Sub
End Class
