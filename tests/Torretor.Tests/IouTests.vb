' Parking IOU (menu PARKIOU, the screens of IOUorder.a) and IOU reprint (menu IOUPRINT).
Imports System.Drawing
Imports System.Reflection

Public Class IouTests
    ''' <summary>The licence line the reader stand-in sends when its port is opened.</summary>
    Const Swipe As String = "%CASAMPLE CITY^SAMPLE$DRIVER^100 MAIN ST^?;6360000000000000000=301219800101?"
    ''' <summary>PrintSignature's raster command: a signature picture was found and printed.</summary>
    Shared ReadOnly SignatureMark As String = Chr(27) & "V" & Chr(160) & Chr(0)

    Private Shared Function Server(Optional ByVal name As String = "") As String
        Return Path.Combine(RunFolder(), "www", "DemoTickets", name)
    End Function

    ''' <summary>
    ''' Starts the program, pairs the card reader on the unit screen as the officer does (the
    ''' printer is the fixed port on this model), and opens the menu. Earlier IOU uploads are
    ''' cleared from the server.
    ''' </summary>
    Private Shared Function StartAtMenu() As FSelFunc
        For Each f As String In Directory.GetFiles(Server(), "DL-*").Concat(Directory.GetFiles(Server(), "TICK*"))
            File.Delete(f)
        Next
        If Directory.Exists(Server("pictures")) Then Directory.Delete(Server("pictures"), True)
        Dim start As New Form1
        start.Show()
        Dim unit As FUnitNumber = WaitFor(Of FUnitNumber)()
        Enter(unit.TextBox2, "READER", unit.Button4)
        WaitFor(Of FPassword)().Dispose()
        Dim menu As New FSelFunc
        menu.Show()
        Return menu
    End Function

    Private Shared Sub Pick(ByVal menu As FSelFunc, ByVal description As String)
        menu.ListBox1.SelectedItem = description
        menu.Button1.PerformClick()
    End Sub

    ''' <summary>From the menu to the stub number screen: plate, state, violation (CUSTOM.A IO).</summary>
    Private Shared Function ToStubNumber(ByVal menu As FSelFunc, ByVal plate As String) As FStubNumber
        Pick(menu, "PARKING IOU")
        Dim plateScreen As FPlate = WaitFor(Of FPlate)()
        Enter(plateScreen.TextBox1, plate, plateScreen.Button1)
        WaitFor(Of FState)().Button1.PerformClick()
        Return WaitFor(Of FStubNumber)()
    End Function

    <Fact>
    Sub AnIouViolationCodeNotOnFileLeavesTheViolationEmpty()
        Device.Run(Sub()
                       SetCustom("IO", "999")
                       ToStubNumber(StartAtMenu(), "abc123")
                       Assert.Equal("", GetCharVal(18))
                   End Sub)
    End Sub

    ''' <summary>
    ''' The rest of the IOU: stub number, fee, the licence scan and both photos (all or none),
    ''' a signature drawn with the mouse; then printing and upload run and the menu comes back.
    ''' </summary>
    Private Shared Sub FromStubNumber(ByVal stub As FStubNumber, ByVal number As String, ByVal scan As Boolean)
        Enter(stub.TextBox2, number, stub.Button1)
        Dim fee As FAddFee = WaitFor(Of FAddFee)()
        Enter(fee.TextBox2, "5", fee.Button1)
        Dim prompt As FDLPrompt = WaitFor(Of FDLPrompt)()
        If scan Then prompt.BTNYes.PerformClick() Else prompt.BtnNo.PerformClick()
        Dim dl As FCameraDL = WaitFor(Of FCameraDL)()
        If scan Then dl.BTNYes.PerformClick() Else dl.BtnNo.PerformClick()
        Dim plate As FCameraPlate = WaitFor(Of FCameraPlate)()
        If scan Then plate.BTNYes.PerformClick() Else plate.BtnNo.PerformClick()
        Dim sign As FSignature = WaitFor(Of FSignature)()
        Mouse(sign.PictureBox2, "OnMouseDown", 10, 30)
        For x As Integer = 20 To 220 Step 20
            Mouse(sign.PictureBox2, "OnMouseMove", x, If(x Mod 40 = 0, 10, 55))
        Next
        sign.Button1.PerformClick()
        WaitFor(Of FSelFunc)(30)
        Pump()
    End Sub

    Private Shared Sub Mouse(ByVal box As Control, ByVal handler As String, ByVal x As Integer, ByVal y As Integer)
        GetType(Control).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, New Object() {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    <Fact>
    Sub ParkingIouPrintsWithTheSignatureAndUploads()
        Device.Run(Sub()
                       Dim menu As FSelFunc = StartAtMenu()
                       Dim mark As Integer = Printed().Length
                       Dim started As String = Date.Now.ToString("HHmm")
                       FromStubNumber(ToStubNumber(menu, "ABC123"), "555", True)
                       Dim cite As String = GetCharVal(283)
                       Assert.Equal("110", GetCharVal(18))
                       Assert.Equal(Swipe, GetCharVal(355))
                       Dim paper As String = Printed().Substring(mark)
                       Assert.Contains("IOU NO: " & cite, paper)
                       Assert.Contains("PLATE: ABC123", paper)
                       Assert.Contains("STUB NO: 555", paper)
                       Assert.Contains(SignatureMark, paper)
                       Dim record As String = File.ReadAllText(Directory.GetFiles(Server(), "TICK*").Single())
                       Assert.Contains("ABC123", record)
                       ' The IOU is saved with the time it was written, in columns 35-38.
                       Assert.Contains(record.Substring(35, 4), {started, Date.Now.ToString("HHmm")})
                       Assert.Equal(Swipe & vbCrLf, File.ReadAllText(Server("DL-" & cite & "-ABC123-TX.r")))
                       For Each n As String In {"-1.jpg", "-2.jpg", "-3.jpg"}
                           Assert.True(File.Exists(Server("pictures/" & cite & n)), n)
                       Next
                       Assert.Empty(DeviceLines("ticket.r"))
                       Assert.Empty(Directory.GetFiles("/dordalia/pictures", "*.jpg"))
                       Assert.Empty(Directory.GetFiles("/dordalia", "DL-*"))
                   End Sub)
    End Sub

    <Fact>
    Sub IouReprintPrintsTheLastIouAgainWithItsSignature()
        Device.Run(Sub()
                       Dim menu As FSelFunc = StartAtMenu()
                       FromStubNumber(ToStubNumber(menu, "XYZ789"), "777", False)
                       Dim cite As String = GetCharVal(283)
                       ' Without a scan nothing is read and no read file is written.
                       Assert.Equal("", GetCharVal(355))
                       Assert.Empty(Directory.GetFiles(Server(), "DL-*"))
                       Dim mark As Integer = Printed().Length
                       Pick(WaitFor(Of FSelFunc)(), "REPRINT LAST IOU")
                       Pump()
                       Dim paper As String = Printed().Substring(mark)
                       ' A reprint marks the number with a dot.
                       Assert.Contains("IOU NO: ." & cite, paper)
                       Assert.Contains("PLATE: XYZ789", paper)
                       Assert.Contains(SignatureMark, paper)
                   End Sub)
    End Sub

    ''' <summary>
    ''' With the server unreachable the IOU's files stay on the device: the read file, the
    ''' signature where *Signature reads it, the reprint copy; IR copies are printed.
    ''' </summary>
    <Fact>
    Sub IouKeepsItsFilesWhenTheServerIsDownAndPrintsIrCopies()
        Device.Run(Sub()
                       SetCustom("UI", "127.0.0.1:1")
                       SetCustom("AI", "127.0.0.1:1")
                       SetCustom("IR", "2")
                       Dim menu As FSelFunc = StartAtMenu()
                       Dim mark As Integer = Printed().Length
                       FromStubNumber(ToStubNumber(menu, "DEF456"), "888", True)
                       Dim cite As String = GetCharVal(283)
                       Assert.Equal({Swipe}, DeviceLines("DL-" & cite & "-DEF456-TX.r"))
                       Assert.Contains("DEF456", DeviceLines("ticket.r").Single())
                       Assert.True(File.Exists("/dordalia/IOUReprint.jpg"))
                       Using signature As New Bitmap("/dordalia/Pictures/" & cite & "-1.jpg")
                           Assert.Contains(Enumerable.Range(0, signature.Width).Select(Function(x) signature.GetPixel(x, 10).GetBrightness()), Function(b) b < 0.5)
                       End Using
                       Dim paper As String = Printed().Substring(mark)
                       Assert.Equal(2, paper.Split({"IOU NO: " & cite}, StringSplitOptions.None).Length - 1)
                       Assert.Equal(2, paper.Split({SignatureMark}, StringSplitOptions.None).Length - 1)
                   End Sub)
    End Sub

    <Fact>
    Sub IouRefusesAnEmptyPlateAndTakesAnEmptyStubNumber()
        Device.Run(Sub()
                       ReadCustomLayout()
                       Dim menu As New FSelFunc
                       menu.Show()
                       Pick(menu, "PARKING IOU")
                       Dim plate As FPlate = WaitFor(Of FPlate)()
                       Enter(plate.TextBox1, "", plate.Button1)
                       Assert.Equal("Plate Required", plate.Label1.Text)
                       Assert.False(plate.IsDisposed)
                       Assert.Equal("", GetCharVal(3))
                       Enter(plate.TextBox1, "GHI321", plate.Button1)
                       WaitFor(Of FState)().Button1.PerformClick()
                       Dim stub As FStubNumber = WaitFor(Of FStubNumber)()
                       ' FStubNumber stores the number with no check, so an empty one goes on.
                       Enter(stub.TextBox2, "", stub.Button1)
                       WaitFor(Of FAddFee)()
                       Assert.Equal("", GetCharVal(23))
                   End Sub)
    End Sub
End Class
