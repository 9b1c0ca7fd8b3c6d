' The remaining main menu functions: vehicle history, ticket counts, time of day, park-by-phone,
' refresh, officer data and Bluetooth.
Imports System.Globalization

''' <summary>
''' Drives the remaining menu entries from a started program and checks labels, printed output,
''' device and server files, and stored fields.
''' </summary>
Public Class MenuTests
    ''' <summary>Starts the program (settings, unit number), leaves pairing and opens the menu.</summary>
    Private Shared Function StartAtMenu() As FSelFunc
        Dim start As New Form1
        start.Show()
        ' Same start as LookupTests.Menu: the unit screen is disposed, so there is no pairing and
        ' no password.
        WaitFor(Of FUnitNumber)().Dispose()
        Dim menu As New FSelFunc
        menu.Show()
        Return menu
    End Function

    Private Shared Sub Pick(ByVal menu As FSelFunc, ByVal description As String)
        menu.ListBox1.SelectedItem = description
        menu.Button1.PerformClick()
    End Sub

    ''' <summary>A ticket and a chalk of today for BOOTME1 (booted in TX, the home state).</summary>
    Private Shared Sub WriteHistory()
        ' The first line holds a ticket for the plate at column 39. The second line is for another
        ' plate, and the history must leave it out.
        WriteDeviceFile("ticket.r", "10000001 01 JONES".PadRight(39) & "BOOTME1 ", "10000012 01 JONES".PadRight(39) & "OTHER1")
        ' The chalk file name carries today's date in MMddyy form, so the history reads it as
        ' today's chalk.
        WriteDeviceFile("CHAL0001_" & Date.Today.ToString("MMddyy") & ".R", "BOOTME1 012N        TX0930")
    End Sub

    <Fact>
    Sub VehicleHistoryShowsTicketsChalksAndTheBootAnswer()
        Device.Run(Sub()
                       WriteHistory()
                       Dim before As Integer = Printed().Length
                       Pick(StartAtMenu(), "VEHICLE HISTORY")
                       Dim plate As FPlateHistory = WaitFor(Of FPlateHistory)()
                       ' An empty plate is refused on the screen itself.
                       Enter(plate.TextBox1, "", plate.Button1)
                       Assert.Equal("Plate Required", plate.Label1.Text)
                       Enter(plate.TextBox1, "bootme1", plate.Button1)
                       Dim shown As FVehicleHistory = WaitFor(Of FVehicleHistory)()
                       ' History lists the matching tickets, then the chalks, then the boot list
                       ' answer. Trailing padding is trimmed before the compare.
                       Assert.Equal({"10000001 01 JONES".PadRight(39) & "BOOTME1", "BOOTME1 012N        TX0930", "UNPAID TICKETS - BOOT"}, shown.TextBox1.Text.Split({vbCrLf}, StringSplitOptions.None).Select(Function(l) l.TrimEnd()))
                       shown.Button2.PerformClick()
                       Pick(WaitFor(Of FSelFunc)(), "VEHICLE HISTORY")
                       plate = WaitFor(Of FPlateHistory)()
                       Enter(plate.TextBox1, "XYZ9", plate.Button1)
                       ' A plate with no ticket, chalk or boot entry shows only the clear text.
                       Assert.Equal(">PLATE CLEAR<", WaitFor(Of FVehicleHistory)().TextBox1.Text)
                       ' The view entry sends nothing to the printer.
                       Assert.Equal(before, Printed().Length)
                   End Sub)
    End Sub

    <Fact>
    Sub PrintVehicleHistoryPrintsWhatItShows()
        Device.Run(Sub()
                       WriteHistory()
                       Dim before As Integer = Printed().Length
                       Pick(StartAtMenu(), "PRINT VEHICLE HISTORY")
                       Dim plate As FPlateHistory = WaitFor(Of FPlateHistory)()
                       Enter(plate.TextBox1, "BOOTME1", plate.Button1)
                       Dim shown As FVehicleHistory = WaitFor(Of FVehicleHistory)()
                       ' Gives printing half a second to finish before the output is read.
                       Pump(500)
                       Dim paper As String = Printed().Substring(before)
                       ' The printout is a "Plate:" header followed by exactly the text on the
                       ' screen.
                       Assert.StartsWith("Plate: BOOTME1" & vbCrLf & shown.TextBox1.Text, paper)
                       Assert.Contains("UNPAID TICKETS - BOOT", paper)
                   End Sub)
    End Sub

    <Fact>
    Sub CountShowsTicketsWaitingAndCitationsIssued()
        Device.Run(Sub()
                       ' The empty middle line is not counted, so three lines give a count of 2.
                       WriteDeviceFile("ticket.r", "10000001 FIRST", "", "10000012 SECOND")
                       Dim book As String = File.ReadAllLines("/dordalia/DORDALIA.J")(0)
                       ' After one ticket the next number is 1000001 with its check digit 2.
                       WriteDeviceFile("DORDALIA.J", book.Substring(0, 113) & "10000012" & book.Substring(121))
                       Pick(StartAtMenu(), "TICKETS TO UPLOAD")
                       Dim count As FCount = WaitFor(Of FCount)()
                       Assert.Equal("2", count.Label1.Text)
                       count.Button1.PerformClick()
                       Pick(WaitFor(Of FSelFunc)(), "TICKETS THIS BOOK")
                       count = WaitFor(Of FCount)()
                       Assert.Equal({"Tickets Issued:", "1"}, {count.Label3.Text, count.Label1.Text})
                       ' Button2 also returns to the menu.
                       count.Button2.PerformClick()
                       WaitFor(Of FSelFunc)()
                   End Sub)
    End Sub

    <Fact>
    Sub TimeOfDayShowsDateTimeAndDay()
        Device.Run(Sub()
                       ' The expected strings use the invariant culture. The screen shows
                       ' month/day/year, a 24-hour time and the upper-cased short day name.
                       Dim us As CultureInfo = CultureInfo.InvariantCulture
                       Pick(StartAtMenu(), "TIME OF DAY")
                       Dim clock As FTimeDay = WaitFor(Of FTimeDay)()
                       Assert.Equal(Date.Today.ToString("MM/dd/yyyy", us), clock.Label1.Text)
                       Assert.Matches("^\d\d:\d\d$", clock.Label2.Text)
                       Assert.Equal(Date.Today.ToString("ddd", us).ToUpper, clock.Label6.Text)
                       clock.Button1.PerformClick()
                       ' The option is set after the first visit. The 12-hour form with AM/PM
                       ' shows on the next opening, where the hour may have one digit.
                       SetCustom("AP", "YES")
                       Pick(WaitFor(Of FSelFunc)(), "TIME AND DATE")
                       clock = WaitFor(Of FTimeDay)()
                       Assert.Matches("^\d?\d:\d\d [AP]M$", clock.Label2.Text)
                   End Sub)
    End Sub

    <Fact>
    Sub ParkByPhoneShowsTheServersAnswerOrFailed()
        Device.Run(Sub()
                       Pick(StartAtMenu(), "PARK BY PHONE CHECK")
                       Dim check As FParkByPhone = WaitFor(Of FParkByPhone)()
                       ' An empty plate is refused before any server call.
                       Enter(check.TextBox1, "", check.Button1)
                       Assert.Equal("Plate Required", check.Label1.Text)
                       Enter(check.TextBox1, "abc123", check.Button1)
                       ' The plate is upper-cased, and the server's answer is shown as it comes.
                       Assert.Equal("ABC123 PAID UNTIL 17:30", check.Label1.Text)
                       check.Button1.PerformClick()
                       Pick(WaitFor(Of FSelFunc)(), "PARK BY PHONE CHECK")
                       check = WaitFor(Of FParkByPhone)()
                       Enter(check.TextBox1, "XYZ9", check.Button1)
                       ' An unknown plate shows FAILED.
                       Assert.Equal("FAILED", check.Label1.Text)
                   End Sub)
    End Sub

    <Fact>
    Sub RefreshDownloadsTheListsAndRereadsCustom()
        Device.Run(Sub()
                       Dim server As String = Path.Combine(RunFolder(), "www", "DemoTickets")
                       Dim boot As String = File.ReadAllText(Path.Combine(server, "ALLBOOT.A"))
                       Dim custom As String = File.ReadAllText(Path.Combine(server, "CUSTOM.A"))
                       ' The server's list files are changed for this test only and written back
                       ' in Finally, even if an assert fails.
                       Try
                           File.AppendAllText(Path.Combine(server, "ALLBOOT.A"), "|TXNEWBOOT  1" & vbCrLf)
                           File.AppendAllText(Path.Combine(server, "CUSTOM.A"), "SP 4321" & vbCrLf)
                           Dim menu As FSelFunc = StartAtMenu()
                           ' Field 239 holds the SP value from the unchanged custom file before
                           ' the refresh.
                           Assert.Equal("1234", GetCharVal(239))
                           Pick(menu, "REFRESH LISTS")
                           ' The refresh screen is open right after the pick, and there is exactly
                           ' one of it.
                           Assert.Single(Application.OpenForms.OfType(Of FRefresh)())
                           WaitFor(Of FSelFunc)()
                           Assert.Equal("|TXNEWBOOT  1", DeviceLines("allboot.a").Last)
                           ' After the refresh, field 239 holds the value from the SP line
                           ' appended last, and the boot list on the device ends with the appended
                           ' line.
                           Assert.Equal("4321", GetCharVal(239))
                       Finally
                           File.WriteAllText(Path.Combine(server, "ALLBOOT.A"), boot)
                           File.WriteAllText(Path.Combine(server, "CUSTOM.A"), custom)
                       End Try
                   End Sub)
    End Sub

    <Fact>
    Sub OfficerDataWalksTheSetupAgainFromItsStart()
        Device.Run(Sub()
                       ' offorder.a lists the setup screens in order, so this login walks officer,
                       ' plate year and then the menu.
                       WriteDeviceFile("offorder.a", "OfficerForm", "YearForm", "MainForm")
                       Dim start As New Form1
                       start.Show()
                       ' Button2 on the unit screen leaves pairing and goes on to the password
                       ' screen.
                       WaitFor(Of FUnitNumber)().Button2.PerformClick()
                       Dim login As FPassword = WaitFor(Of FPassword)()
                       Enter(login.TextBox2, "1234", login.Button1)
                       Dim officer As FOfficer = WaitFor(Of FOfficer)()
                       Enter(officer.TextBox2, "jones", officer.Button1)
                       WaitFor(Of FPlateYear)().Button1.PerformClick()
                       Dim news As FMessages = WaitFor(Of FMessages)()
                       ' Lets the messages screen finish loading before it is closed.
                       Pump()
                       news.Button1.PerformClick()
                       ' OFFICER DATA runs the same screen list again from its first entry.
                       Pick(WaitFor(Of FSelFunc)(), "OFFICER DATA")
                       officer = WaitFor(Of FOfficer)()
                       Enter(officer.TextBox2, "garcia", officer.Button1)
                       Dim year As FPlateYear = WaitFor(Of FPlateYear)()
                       Enter(year.TextBox1, "2020", year.Button1)
                       news = WaitFor(Of FMessages)()
                       Pump()
                       news.Button1.PerformClick()
                       WaitFor(Of FSelFunc)()
                       ' Fields 47 and 99 keep the values of the second walk, with the officer
                       ' name upper-cased.
                       Assert.Equal({"GARCIA", "2020"}, {GetCharVal(47), GetCharVal(99)})
                   End Sub)
    End Sub

    <Fact>
    Sub BluetoothSetsTheRadioConnectable()
        Device.Run(Sub()
                       Dim menu As FSelFunc = StartAtMenu()
                       Dim radio As String = Path.Combine(RunFolder(), "state", "radio")
                       ' The radio file starts at 0, so reading 1 afterwards shows the entry wrote
                       ' it.
                       File.WriteAllText(radio, "0" & vbLf)
                       Pick(menu, "BLUETOOTH ON")
                       Assert.Equal("1", File.ReadAllText(radio).Trim)
                       ' The menu stays open after the entry runs.
                       Assert.True(menu.Button1.Visible)
                   End Sub)
    End Sub
End Class
