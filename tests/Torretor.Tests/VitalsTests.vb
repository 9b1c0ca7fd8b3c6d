''' <summary>
''' Drives the GetBoot setup screen against server flag files for unit 0001 and checks what the
''' device does with them. Flags lays or removes the UPDATE, REBOOT and CITEMAINT files in the
''' served Vitals folder, RunGetBoot logs in with that screen as the whole setup order and waits for
''' the messages screen, and each test then reads the VITALS and DORDALIA reports and the local book
''' record. Flags() runs in a Finally, so no flag outlasts a test.
''' </summary>
Public Class VitalsTests
    ''' <summary>A server file under Vitals/ (the stand-in's run copy).</summary>
    Private Shared Function Server(ByVal name As String) As String
        Return Path.Combine(RunFolder(), "www", "Vitals", name)
    End Function

    ''' <summary>Logs in with a setup order of FGetBoot alone and waits until it has finished.</summary>
    Private Shared Sub RunGetBoot()
        WriteDeviceFile("offorder.a", "GetBootForm", "MainForm")
        SetupTests.LogInWith("1234")
        WaitFor(Of FMessages)()
    End Sub

    ''' <summary>Lays the UPDATE, REBOOT and CITEMAINT flags for unit 0001 (none: removes them).</summary>
    Private Shared Sub Flags(ByVal ParamArray texts() As String)
        Dim names() As String = {"UPDATE", "REBOOT", "CITEMAINT"}
        For i As Integer = 0 To 2
            File.Delete(Server(names(i) & "0001.R"))
            ' Each text gets a CRLF, so "FLAG" makes a six-byte file while "FLAGS" makes seven and
            ' "FLA" five.
            If i < texts.Length Then File.WriteAllText(Server(names(i) & "0001.R"), texts(i) & vbCrLf)
        Next
    End Sub

    <Fact>
    Sub SixByteFlagsRefreshAndRebootAndALongCiteMaintReplacesTheBook()
        Device.Run(Sub()
                       Dim book As String = "0001 NEW BOOK".PadRight(244)
                       Dim callBack As String
                       Flags("FLAG", "FLAG", book)
                       ' Cleared so the checks below see only the refresh screen this run opens.
                       starter.RefreshForm = Nothing
                       Try
                           RunGetBoot()
                           Dim until As Date = Date.Now.AddSeconds(10)
                           Do While Not starter.RefreshForm.IsDisposed AndAlso Date.Now < until
                               Pump(50)
                           Loop
                           ' Read before Flags() deletes it; the device has replaced the book with
                           ' the unit number and CRLF.
                           callBack = File.ReadAllText(Server("CITEMAINT0001.R"))
                       Finally
                           Flags()
                       End Try
                       Assert.True(starter.RefreshForm.IsDisposed)
                       Assert.Contains("|Attempting Refresh|", File.ReadAllText(Server("VITALS0001.R")))
                       Assert.Single(File.ReadAllLines(Path.Combine(RunFolder(), "state", "softreset")))
                       Assert.Equal(book, DeviceLines("DORDALIA.J")(0))
                       ' The replaced book record is kept in DORDALIA.OLD.
                       Assert.StartsWith("0001  ", DeviceLines("DORDALIA.OLD")(0))
                       Assert.Equal("0001" & vbCrLf, callBack)
                   End Sub)
    End Sub

    <Fact>
    Sub FlagsOfOtherSizesAndAShortCiteMaintChangeNothing()
        Device.Run(Sub()
                       Dim book As String = DeviceLines("DORDALIA.J")(0)
                       Flags("FLAGS", "FLA", "0001".PadRight(150))
                       starter.RefreshForm = Nothing
                       Try
                           RunGetBoot()
                           Pump()
                       Finally
                           Flags()
                       End Try
                       ' No refresh screen opened, so RefreshForm is still Nothing.
                       Assert.Null(starter.RefreshForm)
                       Assert.False(File.Exists(Path.Combine(RunFolder(), "state", "softreset")))
                       Assert.Equal(book, DeviceLines("DORDALIA.J")(0))
                   End Sub)
    End Sub

    <Fact>
    Sub VitalsGoToTheSecondaryServerWhenThePrimaryIsDown()
        Device.Run(Sub()
                       ' S1 points at port 9 on the loopback address, where no server is expected
                       ' to answer.
                       SetCustom("S1", "127.0.0.1:9")
                       File.Delete(Server("VITALS0001.R"))
                       File.Delete(Server("DORDALIA0001.R"))
                       RunGetBoot()
                       Assert.Contains("|Refreshing Boot List|", File.ReadAllText(Server("VITALS0001.R")))
                       Assert.Equal(DeviceLines("DORDALIA.J")(0), File.ReadAllLines(Server("DORDALIA0001.R"))(0))
                   End Sub)
    End Sub
End Class
