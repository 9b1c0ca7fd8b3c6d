''' <summary>
''' Starting Form1 with a CUSTOM.A settings file and a DORDALIA.J book record must load each setting
''' without its two-letter key, USTESTCITY as TESTCITY in slot 225 and D125 as 25, and the unit
''' number 0042 into slot 282, before the unit-number screen opens.
''' </summary>
Public Class StartTests
    <Fact>
    Sub StartReadsCustomAndTheUnitNumberThenOpensPairing()
        Device.Run(Sub()
                       WriteDeviceFile("CUSTOM.A", "USTESTCITY", "UI127.0.0.1:8080", "SP4321", "D125", "D275", "D390")
                       WriteDeviceFile("DORDALIA.J", "0042".PadRight(244))
                       Dim start As New Form1
                       start.Show()
                       WaitFor(Of FUnitNumber)()
                       Assert.Equal("TESTCITY", GetCharVal(225))
                       Assert.Equal("127.0.0.1:8080", GetCharVal(281))
                       Assert.Equal("0042", GetCharVal(282))
                       ' The printer delays: after a barcode, while its glyphs load, for a picture.
                       Assert.Equal({"25", "75", "90"}, {GetCharVal(338), GetCharVal(339), GetCharVal(340)})
                   End Sub)
    End Sub
End Class
