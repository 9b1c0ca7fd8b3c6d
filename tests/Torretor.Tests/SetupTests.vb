Imports System.Globalization

''' <summary>
''' Covers pairing, login and the setup screens, checking stored fields, device files, the system
''' clock and open file handles.
''' </summary>
Public Class SetupTests
    ''' <summary>Starts the program, leaves pairing with ESC and types the password.</summary>
    Friend Shared Function LogInWith(ByVal password As String) As FPassword
        Dim start As New Form1
        start.Show()
        ' Button2 leaves pairing without a device.
        WaitFor(Of FUnitNumber)().Button2.PerformClick()
        Dim login As FPassword = WaitFor(Of FPassword)()
        Enter(login.TextBox2, password, login.Button1)
        ' The login screen is returned so that a refused password can be typed again on the same
        ' form.
        Return login
    End Function

    ''' <summary>
    ''' The selector chooses which pairing button gets pressed after the name is typed.
    ''' </summary>
    Private Shared Function Pair(ByVal name As String, ByVal button As Func(Of FUnitNumber, Button)) As FUnitNumber
        Dim start As New Form1
        start.Show()
        Dim pairing As FUnitNumber = WaitFor(Of FUnitNumber)()
        Enter(pairing.TextBox2, name, button(pairing))
        Return pairing
    End Function

    <Fact>
    Sub PairingWritesTheDeviceFileOfEachButton()
        Device.Run(Sub()
                       Dim pairing As FUnitNumber = Pair("nosuch", Function(f) f.Button1)
                       ' An unknown device name leaves the unit screen open with a retry prompt.
                       Assert.Equal("Failed. Try Again?", pairing.Label3.Text)
                       Enter(pairing.TextBox2, "printer", pairing.Button1)
                       WaitFor(Of FPassword)().Dispose()
                       Pair("printer", Function(f) f.Button3)
                       WaitFor(Of FPassword)().Dispose()
                       Pair("reader", Function(f) f.Button4)
                       WaitFor(Of FPassword)()
                       ' Together the three pairings leave these files, which differ only in their
                       ' first and last lines.
                       Assert.Equal({"PRINTER", "0", "7", "128", "52", "18", "1"}, DeviceLines("PRINTER.TXT"))
                       Assert.Equal("PRINTER", DeviceLines("PRINTIOU.TXT")(0))
                       Assert.Equal({"READER", "0", "7", "128", "52", "18", "2"}, DeviceLines("READER.TXT"))
                   End Sub)
    End Sub

    <Fact>
    Sub LoginGoesToSetupOrTheMenuByTheSetupDate()
        Device.Run(Sub()
                       ' A setup date older than today sends the login to the language screen,
                       ' which starts setup.
                       WriteDeviceFile("SetupDate.txt", Date.Today.AddDays(-1).ToString())
                       LogInWith("1234")
                       WaitFor(Of FLanguage)().Dispose()
                       WriteDeviceFile("SetupDate.txt", Date.Today.ToString())
                       LogInWith("1234")
                       ' A setup date of today skips setup and goes straight to the menu.
                       WaitFor(Of FSelFunc)().Dispose()
                       SetCustom("PE", "YES")
                       LogInWith("1234")
                       ' With PE set to YES, the login stops on FMajorChange, whose Button2 leads
                       ' back to the password screen.
                       WaitFor(Of FMajorChange)().Button2.PerformClick()
                       Dim start As Form1 = F1
                       WaitFor(Of FPassword)().Button2.PerformClick()
                       ' Button2 on the password screen closes the start form.
                       Assert.True(start.IsDisposed)
                   End Sub)
    End Sub

    <Fact>
    Sub SetupInSpanishWithAWrongPasswordAndNoBadgeReachesTheMenu()
        Device.Run(Sub()
                       WriteDeviceFile("ticket.r", "00000001 WAITING TO UPLOAD")
                       Dim www As String = Path.Combine(RunFolder(), "www")
                       ' The upload files already on the server are listed first, so that the one
                       ' this setup sends can be picked out afterwards.
                       Dim before() As String = Directory.GetFiles(Path.Combine(www, "DemoTickets"), "TICK0001_*.R")
                       Dim login As FPassword = LogInWith("9999")
                       ' A wrong password only shows a message and leaves the login screen open
                       ' for a new try.
                       Assert.Equal("Invalid Password", Messages.Last)
                       Enter(login.TextBox2, "1234", login.Button1)
                       Dim language As FLanguage = WaitFor(Of FLanguage)()
                       ' "s" selects Spanish, which is stored in field 252 and used for the date
                       ' prompt below.
                       Enter(language.TextBox1, "s", language.Button1)
                       Dim officer As FOfficer = WaitFor(Of FOfficer)()
                       Enter(officer.TextBox2, "garcia", officer.Button1)
                       Dim badge As FBadge = WaitFor(Of FBadge)()
                       ' An empty badge is refused with a message, and the badge screen stays
                       ' open.
                       Enter(badge.TextBox2, "", badge.Button1)
                       Assert.Equal("Badge Required.", Messages.Last)
                       Enter(badge.TextBox2, "77", badge.Button1)
                       Dim dept As FDept = WaitFor(Of FDept)()
                       Enter(dept.TextBox2, "02", dept.Button1)
                       WaitFor(Of FNextLast)().Button1.PerformClick()
                       Dim showDate As FShowDate = WaitFor(Of FShowDate)()
                       Assert.Equal("¿FECHA CORRECTA?", showDate.Label3.Text)
                       showDate.Button1.PerformClick()
                       ' These screens keep their defaults.
                       WaitFor(Of FShowTime)().Button1.PerformClick()
                       WaitFor(Of FCourtDate)().Button1.PerformClick()
                       WaitFor(Of FIPAddress)().Button1.PerformClick()
                       WaitFor(Of FUserName)().Button1.PerformClick()
                       Dim year As FPlateYear = WaitFor(Of FPlateYear)()
                       Enter(year.TextBox1, "2024", year.Button1)
                       Dim news As FMessages = WaitFor(Of FMessages)()
                       Pump()
                       news.Button1.PerformClick()
                       WaitFor(Of FSelFunc)()

                       ' The default court date is 21 days from today. Field 15 stores it as
                       ' MM/dd/yyyy and field 16 as yyMMdd.
                       Dim court As Date = Date.Today.AddDays(21)
                       Assert.Equal({"SPANISH", "GARCIA", "77", "02", "T", "2024"}, {GetCharVal(252), GetCharVal(47), GetCharVal(48), GetCharVal(174), GetCharVal(175), GetCharVal(99)})
                       Assert.Equal(court.ToString("MM/dd/yyyy", CultureInfo.InvariantCulture), GetCharVal(15))
                       Assert.Equal(court.ToString("yyMMdd", CultureInfo.InvariantCulture), GetCharVal(16))
                       Assert.Equal("127.0.0.1:8080", starter.CurrentIpAddress)
                       Assert.Equal(Date.Today.ToString(), DeviceLines("SetupDate.txt")(0))
                       Assert.Contains("|77|GARCIA|", File.ReadAllText(Path.Combine(www, "Vitals", "VITALS0001.R")))
                       ' Setup uploads the waiting ticket: ticket.r is gone and one new TICK0001_
                       ' file holds its line.
                       Assert.False(File.Exists("/dordalia/ticket.r"))
                       Dim sent As String = Directory.GetFiles(Path.Combine(www, "DemoTickets"), "TICK0001_*.R").Except(before).Single()
                       Assert.Contains("WAITING TO UPLOAD", File.ReadAllText(sent))
                   End Sub)
    End Sub

    <Fact>
    Sub SetupCorrectingTheDateAndTimeReachesTheMenuAndTheNextLoginSkipsIt()
        Dim zone As String = Environment.GetEnvironmentVariable("TZ")
        ' Etc/GMT+6 is six hours behind UTC. Clearing the cache makes TimeZoneInfo read TZ again,
        ' and Finally restores the earlier zone.
        Environment.SetEnvironmentVariable("TZ", "Etc/GMT+6")
        TimeZoneInfo.ClearCachedData()
        Try
            Device.Run(AddressOf CorrectDateAndTime)
        Finally
            Environment.SetEnvironmentVariable("TZ", zone)
            TimeZoneInfo.ClearCachedData()
        End Try
    End Sub

    ''' <summary>Six hours behind UTC, the officer sets the clock to 07/31/2031 6:30.</summary>
    Private Shared Sub CorrectDateAndTime()
        LogInWith("1234")
        ' Button1 keeps the default language, stored as ENGLISH.
        WaitFor(Of FLanguage)().Button1.PerformClick()
        Dim officer As FOfficer = WaitFor(Of FOfficer)()
        Enter(officer.TextBox2, "Jones", officer.Button1)
        Dim badge As FBadge = WaitFor(Of FBadge)()
        Enter(badge.TextBox2, "12", badge.Button1)
        ' Pressing Enter keeps department 01.
        WaitFor(Of FDept)().Button1.PerformClick()
        WaitFor(Of FNextLast)().Button1.PerformClick()
        WaitFor(Of FShowDate)().Button3.PerformClick()
        Dim fix As FCorrectDate = WaitFor(Of FCorrectDate)()
        fix.TextBox2.Text = "31"
        ' The year field is still at its default here, and June has no 31st, so the date is
        ' refused.
        Enter(fix.TextBox1, "06", fix.Button1)
        Assert.Equal("Invalid Date.", Messages.Last)
        fix.TextBox3.Text = "2031"
        Enter(fix.TextBox1, "07", fix.Button1)
        WaitFor(Of FShowDate)().Button1.PerformClick()
        WaitFor(Of FShowTime)().Button3.PerformClick()
        Dim clock As fCorrectTime = WaitFor(Of fCorrectTime)()
        clock.TextBox2.Text = "30"
        Enter(clock.TextBox1, "24", clock.Button1)
        Assert.Equal("Invalid Time.", Messages.Last)
        ' Hour 24 was refused. Hour 6 local plus six hours gives 12:30 UTC on the same day.
        Enter(clock.TextBox1, "6", clock.Button1)
        Dim utc As New GetDate.SYSTEMTIME
        GetDate.GetSystemTime(utc)
        Assert.Equal({2031, 7, 31, 12}, {CInt(utc.wYear), CInt(utc.wMonth), CInt(utc.wDay), CInt(utc.wHour)})
        ' The minute may read 31 because the clock keeps running between setting it and reading it
        ' back.
        Assert.InRange(CInt(utc.wMinute), 30, 31)
        WaitFor(Of FShowTime)().Button1.PerformClick()
        Dim court As FCourtDate = WaitFor(Of FCourtDate)()
        ' February 30 is refused, and the next date is stored in both formats, for example
        ' 12/24/2031 and 311224.
        Enter(court.TextBox2, "02/30/2031", court.Button1)
        Assert.Equal("Invalid Court Date.", Messages.Last)
        Enter(court.TextBox2, "12/24/2031", court.Button1)
        WaitFor(Of FIPAddress)().Button1.PerformClick()
        Dim user As FUserName = WaitFor(Of FUserName)()
        ' The password typed here and the user name are stored in fields 332 and 331.
        user.TextBox1.Text = "Secret"
        Enter(user.TextBox2, "jones", user.Button1)
        WaitFor(Of FPlateYear)().Button1.PerformClick()
        Dim news As FMessages = WaitFor(Of FMessages)()
        Pump()
        news.Button1.PerformClick()

        Assert.Equal({"ENGLISH", "JONES", "12", "01", "12/24/2031", "311224", "jones", "Secret", Date.Today.Year.ToString}, {GetCharVal(252), GetCharVal(47), GetCharVal(48), GetCharVal(174), GetCharVal(15), GetCharVal(16), GetCharVal(331), GetCharVal(332), GetCharVal(99)})
        ' Button2 on the menu goes back to login. The setup date written during setup matches the
        ' day the login checks, so setup is skipped.
        WaitFor(Of FSelFunc)().Button2.PerformClick()
        Dim login As FPassword = WaitFor(Of FPassword)()
        Enter(login.TextBox2, "1234", login.Button1)
        WaitFor(Of FSelFunc)()
    End Sub

    ''' <summary>
    ''' Before 11:00 UTC the clock runs 12 hours behind UTC, from then on 14 hours ahead: either way
    ''' the local date is not the UTC date, and the hour set lies across UTC midnight from the hour now.
    ''' </summary>
    <Fact>
    Sub TheCorrectedDateAndTimeAreLocalWhereUtcIsOnAnotherDay()
        ' The zone is picked so that local time is on a different date from UTC. Etc/GMT+12 is
        ' UTC-12, and Etc/GMT-14 is UTC+14.
        Dim west As Boolean = Date.UtcNow.Hour < 11
        Dim zone As String = Environment.GetEnvironmentVariable("TZ")
        Environment.SetEnvironmentVariable("TZ", If(west, "Etc/GMT+12", "Etc/GMT-14"))
        TimeZoneInfo.ClearCachedData()
        Try
            Device.Run(Sub()
                           ' Only the date and time screens run before the menu.
                           WriteDeviceFile("offorder.a", "ShowDateForm", "ShowTimeForm", "MainForm")
                           LogInWith("1234")
                           WaitFor(Of FShowDate)().Button3.PerformClick()
                           Dim fix As FCorrectDate = WaitFor(Of FCorrectDate)()
                           fix.TextBox2.Text = "15"
                           fix.TextBox3.Text = "2031"
                           Enter(fix.TextBox1, "07", fix.Button1)
                           WaitFor(Of FShowDate)().Button1.PerformClick()
                           WaitFor(Of FShowTime)().Button3.PerformClick()
                           Dim clock As fCorrectTime = WaitFor(Of fCorrectTime)()
                           clock.TextBox2.Text = "30"
                           Enter(clock.TextBox1, If(west, "6", "18"), clock.Button1)
                           Dim utc As New GetDate.SYSTEMTIME
                           GetDate.GetSystemTime(utc)
                           ' Converts the UTC clock back to local time. West: 06:30 on 07/15 at
                           ' UTC-12 is 18:30 UTC and gives hour 06 again. East: 18:30 at UTC+14 is
                           ' 04:30 UTC and gives 18.
                           Dim local As Date = New Date(utc.wYear, utc.wMonth, utc.wDay, utc.wHour, utc.wMinute, 0, DateTimeKind.Utc).ToLocalTime()
                           Assert.Equal(If(west, "07/15/2031 06", "07/15/2031 18"), local.ToString("MM/dd/yyyy HH", CultureInfo.InvariantCulture))
                       End Sub)
        Finally
            Environment.SetEnvironmentVariable("TZ", zone)
            TimeZoneInfo.ClearCachedData()
        End Try
    End Sub

    <Fact>
    Sub DepartmentTakesWholeRecordsOnlyAndScrollingLeavesNoFileOpen()
        Device.Run(Sub()
                       WriteDeviceFile("offorder.a", "DeptForm", "MainForm")
                       ' The third record is too short for the screen.
                       WriteDeviceFile("dept.t", "01PARKING ENFORCE P", "02POLICE PATROL   T", "03SHORT")
                       LogInWith("1234")
                       Dim dept As FDept = WaitFor(Of FDept)()
                       ' Counts this process's open file descriptors under /proc/self/fd.
                       Dim open = Function() Directory.GetFileSystemEntries("/proc/self/fd").Length
                       Dim before As Integer = open()
                       For i As Integer = 1 To 10
                           dept.BtnLeft.PerformClick()
                       Next
                       ' After ten scrolls there is at most one more descriptor than before, so
                       ' each scroll closes the file it read.
                       Assert.InRange(open(), 0, before + 1)
                       ' A record too short for the screen, or a code cut to one character, is refused.
                       Enter(dept.TextBox2, "03", dept.Button1)
                       Assert.Equal("Invalid Department", Messages.Last)
                       dept.TextBox2.Text = "01"
                       ' A one-character code is refused: the screen stays open and field 174
                       ' stays empty.
                       Enter(dept.TextBox2, "0", dept.Button1)
                       Assert.False(dept.IsDisposed)
                       Assert.Equal("", GetCharVal(174))
                       ' Down past the first line of a file with no record.
                       WriteDeviceFile("dept.t")
                       dept.BtnLeft.PerformClick()
                       Assert.Equal("NOT FOUND", dept.Label1.Text)
                   End Sub)
    End Sub

    <Fact>
    Sub CanadaDateIsCorrectedYearFirst()
        Device.Run(Sub()
                       ' With DC set to YES, the correction screen takes the year first.
                       SetCustom("DC", "YES")
                       WriteDeviceFile("offorder.a", "ShowDateForm", "MainForm")
                       LogInWith("1234")
                       WaitFor(Of FShowDate)().Button3.PerformClick()
                       Dim fix As FCorrectCanadaDate = WaitFor(Of FCorrectCanadaDate)()
                       fix.TextBox2.Text = "02"
                       fix.TextBox3.Text = "29"
                       ' 2030 is not a leap year, so February 29 is refused. 2032 is a leap year
                       ' and is accepted into the system clock.
                       Enter(fix.TextBox1, "2030", fix.Button1)
                       Assert.Equal("Invalid Date.", Messages.Last)
                       Enter(fix.TextBox1, "2032", fix.Button1)
                       Dim shown As FShowDate = WaitFor(Of FShowDate)()
                       Dim utc As New GetDate.SYSTEMTIME
                       GetDate.GetSystemTime(utc)
                       Assert.Equal({2032, 2, 29}, {CInt(utc.wYear), CInt(utc.wMonth), CInt(utc.wDay)})
                       ' The date screen then shows year, a three-letter month and the day.
                       Assert.Matches("^\d{4}/[A-Z]{3}/\d\d$", shown.Label1.Text)
                   End Sub)
    End Sub
End Class
