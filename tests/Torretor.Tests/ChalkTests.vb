''' <summary>
''' Drives the chalk and ticket screens on the one UI thread that Device.Run provides, typing into
''' each screen with Enter and waiting for the next with WaitFor, then checks the screens' labels
''' and the device files they write. ChalkAt and PlateAndState hold the common screen walks. Each
''' begins by waiting for its first screen, so it must be called when that screen is due. Lines
''' seeded with WriteDeviceFile before a menu is chosen stand for earlier chalks of the day.
''' DeviceLines reads back what the screens wrote, dropping blank lines.
''' </summary>
Public Class ChalkTests
    Private Shared Function ChalkFile() As String
        ' Today's date in MMddyy form is part of the name, so the seeded lines and the read-backs
        ' go to today's chalk file.
        Return "CHAL0001_" & Date.Today.ToString("MMddyy") & ".R"
    End Function

    ''' <summary>Walks a car from the street screen to the chalk time screen.</summary>
    Private Shared Function ChalkAt(ByVal street As String, ByVal direction As String, ByVal meter As String, ByVal number As String, ByVal stem As String) As FChalkTime
        Dim streetForm As FStreet = WaitFor(Of FStreet)()
        Enter(streetForm.TextBox2, street, streetForm.Button1)
        ' An empty direction means the street raises no direction screen, so waiting for one would
        ' time out after ten seconds.
        If direction <> "" Then
            Dim directionForm As FDirection = WaitFor(Of FDirection)()
            Enter(directionForm.TextBox2, direction, directionForm.Button1)
        End If
        Dim meterForm As FMeter = WaitFor(Of FMeter)()
        Enter(meterForm.TextBox2, meter, meterForm.Button1)
        Dim numberForm As FNumber = WaitFor(Of FNumber)()
        Enter(numberForm.TextBox2, number, numberForm.Button1)
        Dim stemForm As FStem = WaitFor(Of FStem)()
        Enter(stemForm.TextBox1, stem, stemForm.Button1)
        ' The stem's Button1 ends the walk; the caller still has to press the chalk time screen's
        ' Button1 before the next car can start.
        Return WaitFor(Of FChalkTime)()
    End Function

    Private Shared Sub PlateAndState(ByVal plate As String)
        Dim plateForm As FPlate = WaitFor(Of FPlate)()
        Enter(plateForm.TextBox1, plate, plateForm.Button1)
        ' The state screen's Button1 is pressed without typing, so the preset state is kept; in
        ' these tests it is written to the files as TX.
        WaitFor(Of FState)().Button1.PerformClick()
    End Sub

    <Fact>
    Sub TwoCarsOnTwoStreetsThenTheFirstAgainShowsItsFirstChalkTime()
        Device.Run(Sub()
                       LookupTests.Menu("CHALK TIRES")
                       Dim plateForm As FPlate = WaitFor(Of FPlate)()
                       ' An empty plate keeps the plate screen open with Plate Required, so the
                       ' next WaitFor finds the same form.
                       Enter(plateForm.TextBox1, "", plateForm.Button1)
                       Assert.Equal("Plate Required", plateForm.Label1.Text)
                       PlateAndState("abc123")
                       Dim first As FChalkTime = ChalkAt("MAIN", "N", "12", "100", "3")
                       Assert.Equal("NEW", first.Label4.Text)
                       ' The chalk time label reads hh:mm, while the file stores it without the
                       ' colon.
                       Dim hhmm As String = first.Label2.Text.Replace(":", "")
                       Dim day As String = Date.Today.ToString("yyMMdd")
                       ' The plate was typed as abc123 but is stored in upper case, followed by
                       ' MAIN's 001 code, N, meter 12, TX, the time, today's yyMMdd, stem 3 and
                       ' number 100.
                       Assert.Equal({"ABC123  001N12      TX" & hhmm & "     " & day & "3 100   "}, DeviceLines(ChalkFile()))
                       first.Button1.PerformClick()

                       ' A booted car: its reason shows, then chalking goes on; ELM ST has no
                       ' direction flag, so the direction screen is skipped.
                       PlateAndState("bootme1")
                       Dim details As FDetails = WaitFor(Of FDetails)()
                       Assert.Equal("UNPAID TICKETS - BOOT", details.ReasonLabel.Text)
                       LookupTests.EnterAfterBeeps(details)
                       ChalkAt("ELM", "", "", "", "5").Button1.PerformClick()
                       Dim second As String = DeviceLines(ChalkFile())(1)
                       ' Characters 22 to 25 hold the chalk time, which the test cannot predict,
                       ' so only the text on either side is compared; the empty meter and number
                       ' are stored as NA.
                       Assert.Equal("BOOTME1 003 NA      TX", second.Substring(0, 22))
                       Assert.Equal("     " & day & "5 NA    ", second.Substring(26))

                       PlateAndState("ABC123")
                       Dim again As FChalkTime = ChalkAt("MAIN", "N", "12", "100", "3")
                       ' Chalking the same plate at the same place again shows the first chalk's
                       ' time instead of a new one.
                       Assert.Equal(first.Label2.Text, again.Label2.Text)
                       ' Label4 no longer reads NEW but holds the value kept in character slot 45.
                       Assert.Equal(GetCharVal(45), again.Label4.Text)
                       ' The repeat chalk adds no line: the file still holds the two cars.
                       Assert.Equal(2, DeviceLines(ChalkFile()).Length)
                       ' The booted car goes to hitt.r only, while chec.r gets one line for each
                       ' ABC123 check.
                       Assert.Equal({"TX   BOOTME1"}, DeviceLines("hitt.r").Select(Function(l) l.Substring(41).TrimEnd))
                       Assert.Equal({"ABC123  TX", "ABC123  TX"}, DeviceLines("chec.r").Select(Function(l) l.Substring(12, 10)))
                   End Sub)
    End Sub

    <Fact>
    Sub TicketTakesTheTimeOfTodaysChalkOnTheSameStreet()
        Device.Run(Sub()
                       Dim day As String = Date.Today.ToString("yyMMdd")
                       ' Of the three seeded lines, only the last is from today with MAIN's 001
                       ' code. Yesterday's 07:00 line and today's 002 line must be passed over for
                       ' the 09:15 check below to hold.
                       WriteDeviceFile(ChalkFile(),
                                       "ABC123  001N12      TX0700     " & Date.Today.AddDays(-1).ToString("yyMMdd") & "3 100   ",
                                       "ABC123  002         TX0800     " & day & "        ",
                                       "ABC123  001 NA      TX0915     " & day & "  100   ")
                       LookupTests.Menu("ISSUE TICKET")
                       WaitFor(Of FPrinterOn)().Button2.PerformClick()
                       PlateAndState("abc123")
                       Dim violation As FViolate = WaitFor(Of FViolate)()
                       Enter(violation.TextBox2, "104", violation.Button1)
                       Dim street As FStreet = WaitFor(Of FStreet)()
                       Enter(street.TextBox2, "MAIN", street.Button1)
                       Dim number As FNumber = WaitFor(Of FNumber)()
                       Enter(number.TextBox2, "100", number.Button1)
                       Dim direction As FDirection = WaitFor(Of FDirection)()
                       Enter(direction.TextBox2, "N", direction.Button1)
                       WaitFor(Of FCrossStreet)().Button1.PerformClick()
                       Dim stem As FStem = WaitFor(Of FStem)()
                       Enter(stem.TextBox1, "3", stem.Button1)
                       Dim chalk As FChalk = WaitFor(Of FChalk)()
                       Assert.Equal("09:15", chalk.TextBox1.Text & ":" & chalk.TextBox2.Text)
                       ' A one-digit hour and a blank minute are kept as two digits each.
                       chalk.TextBox1.Text = "7"
                       Enter(chalk.TextBox2, "", chalk.Button1)
                       ' Hour 7 with an empty minute is padded to 0700 in slot 12 and 07:00 in
                       ' slot 11.
                       Assert.Equal({"0700", "07:00"}, {GetCharVal(12), GetCharVal(11)})
                   End Sub)
    End Sub

    <Fact>
    Sub MultipleChalksListsEveryChalkOfThePlate()
        Device.Run(Sub()
                       ' chaorder.a sets the chalk screen order, so this walk goes plate, state,
                       ' street, number and then the chalk list, with no direction, meter or stem
                       ' screens.
                       WriteDeviceFile("chaorder.a", "PlateForm", "StateForm", "StreetForm", "NumberForm", "MultipleChalksForm")
                       WriteDeviceFile(ChalkFile(), "ABC123  002         TX0800     " & Date.Today.ToString("yyMMdd") & "  NA    ")
                       LookupTests.Menu("CHALK TIRES")
                       PlateAndState("ABC123")
                       Dim street As FStreet = WaitFor(Of FStreet)()
                       Enter(street.TextBox2, "ELM", street.Button1)
                       Dim number As FNumber = WaitFor(Of FNumber)()
                       Enter(number.TextBox2, "200", number.Button1)
                       Dim list As FMultipleChalksForm = WaitFor(Of FMultipleChalksForm)()
                       ' The list shows the seeded 002 chalk at 08:00 and the new ELM 200 chalk,
                       ' coded 003, with slot 45's value instead of a time.
                       Assert.Equal({"ABC123 TX 002 NA    08:00", "ABC123 TX 003 200   " & GetCharVal(45)}, list.TextBox1.Lines.Take(2))
                       ' The new ELM chalk is appended after the seeded one, giving two lines.
                       Assert.Equal(2, DeviceLines(ChalkFile()).Length)
                   End Sub)
    End Sub
End Class
