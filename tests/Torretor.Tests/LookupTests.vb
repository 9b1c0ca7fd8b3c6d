''' <summary>
''' Drives the lookup entries of the function menu (boot, permit, lot permit and virtual permit) and
''' checks what the details screen shows and which device files the lookups append to. Menu starts
''' the program, disposes the unit screen so that neither pairing nor the password screen runs,
''' shows the menu by hand and picks an entry; Pick finds the entry by its exact text. Every test
''' runs inside Device.Run and goes from an entry screen to FDetails and then back to the state
''' screen or the menu. The helpers are Friend, so other classes in the project can reach them.
''' </summary>
Public Class LookupTests
    ''' <summary>Starts the program (settings, unit number), leaves pairing and runs a menu entry.</summary>
    Friend Shared Sub Menu(ByVal entry As String)
        Dim start As New Form1
        start.Show()
        ' Disposing the unit screen instead of pressing one of its buttons leaves it without
        ' pairing anything, and the password screen is never reached.
        WaitFor(Of FUnitNumber)().Dispose()
        Dim menuForm As New FSelFunc
        menuForm.Show()
        Pick(menuForm, entry)
    End Sub

    ''' <summary>
    ''' The entry is matched against the list's items by text, so it must be spelled exactly as the
    ''' menu shows it.
    ''' </summary>
    Friend Shared Sub Pick(ByVal menuForm As FSelFunc, ByVal entry As String)
        menuForm.ListBox1.SelectedItem = entry
        menuForm.Button1.PerformClick()
    End Sub

    ''' <summary>Presses Enter on the details screen once its beeps are over and it shows Enter.</summary>
    Friend Shared Sub EnterAfterBeeps(ByVal details As FDetails)
        ' Polls at most 100 times, 100 ms apart (about ten seconds), until Enter becomes visible.
        ' The click after the loop runs whether or not the button ever appeared.
        For i As Integer = 1 To 100
            If details.Button1.Visible Then Exit For
            Pump(100)
        Next
        details.Button1.PerformClick()
    End Sub

    ''' <summary>
    ''' Joins the first label and the reason with " / " so that one assert covers both, for example
    ''' "Plate: TX  BOOTME1 / UNPAID TICKETS - BOOT".
    ''' </summary>
    Private Shared Function Shown(ByVal details As FDetails) As String
        Return details.PlateLabel.Text & " / " & details.ReasonLabel.Text
    End Function

    <Fact>
    Sub BootLookupShowsTheReasonOfABootedPlateAndClearsAnother()
        Device.Run(Sub()
                       Menu("BOOT LOOKUP")
                       ' Pressing Enter without typing keeps the default state, which the expected
                       ' label shows as TX.
                       WaitFor(Of FState)().Button1.PerformClick()
                       Dim boot As FBoot = WaitFor(Of FBoot)()
                       ' The plate is typed in lower case; the details screen shows it in upper
                       ' case.
                       Enter(boot.TextBox1, "bootme1", boot.Button1)
                       Dim details As FDetails = WaitFor(Of FDetails)()
                       Assert.Equal("Plate: TX  BOOTME1 / UNPAID TICKETS - BOOT", Shown(details))
                       EnterAfterBeeps(details)
                       WaitFor(Of FState)().Button1.PerformClick()
                       ' No button is pressed here. Setting the text alone is enough to bring up
                       ' the details screen.
                       WaitFor(Of FBoot)().TextBox1.Text = "CLEAR99"
                       Assert.Equal("Plate: TX  CLEAR99 / >PLATE CLEAR<", Shown(WaitFor(Of FDetails)()))
                       ' After a clear plate the state screen returns by itself, with no Enter and
                       ' no wait for beeps.
                       WaitFor(Of FState)()
                       ' The booted plate is logged only in hitt.r, from column 41 on, and the
                       ' clear plate only in chec.r, in the ten characters from column 12.
                       Assert.Equal({"TX   BOOTME1"}, DeviceLines("hitt.r").Select(Function(l) l.Substring(41).TrimEnd))
                       Assert.Equal({"CLEAR99 TX"}, DeviceLines("chec.r").Select(Function(l) l.Substring(12, 10)))
                   End Sub)
    End Sub

    <Fact>
    Sub EscOnAClearPlateStaysOnTheMenu()
        Device.Run(Sub()
                       Menu("BOOT LOOKUP")
                       WaitFor(Of FState)().Button1.PerformClick()
                       WaitFor(Of FBoot)().TextBox1.Text = "CLEAR99"
                       WaitFor(Of FDetails)().Button2.PerformClick()
                       ' Waits 2.5 s so that a timed return to the state screen would have shown
                       ' up. None does, and Esc leads to the menu instead.
                       Pump(2500)
                       Assert.Empty(Application.OpenForms.OfType(Of FState)())
                       WaitFor(Of FSelFunc)()
                   End Sub)
    End Sub

    <Fact>
    Sub PermitLookupShowsAListedPermitAndGoesOnForAClearOne()
        Device.Run(Sub()
                       Menu("PERMIT LOOKUP")
                       Dim permit As FPermit = WaitFor(Of FPermit)()
                       Enter(permit.TextBox2, "p1001", permit.Button1)
                       Dim details As FDetails = WaitFor(Of FDetails)()
                       ' A listed permit shows its reason. Button2 then leaves for the menu.
                       Assert.Equal("Permit Number: P1001 / STOLEN PERMIT", Shown(details))
                       details.Button2.PerformClick()
                       Pick(WaitFor(Of FSelFunc)(), "PERMIT LOOKUP")
                       permit = WaitFor(Of FPermit)()
                       Enter(permit.TextBox2, "P2002", permit.Button1)
                       ' A permit not on the list goes on with the ticket order (ticorder.a: the beat).
                       WaitFor(Of FBeat)()
                       ' Field 73 is the same field that holds the next boot reason in the boot
                       ' list test below.
                       Assert.Equal(">PERMIT CLEAR<", GetCharVal(73))
                       ' Unlike a clear plate in boot lookup, a clear permit adds no line to
                       ' chec.r.
                       Assert.Empty(DeviceLines("chec.r"))
                   End Sub)
    End Sub

    <Fact>
    Sub LotPermitCheckShowsTheReasonOrPermitClear()
        Device.Run(Sub()
                       ' Uses the same permit list as permit lookup. A permit not on it shows
                       ' ">PERMIT CLEAR<" on the details screen instead of going on to the beat
                       ' screen.
                       Menu("LOT PERMIT CHECK")
                       Dim permit As FLAMTAPermit = WaitFor(Of FLAMTAPermit)()
                       Enter(permit.TextBox2, "p1001", permit.Button1)
                       Dim details As FDetails = WaitFor(Of FDetails)()
                       Assert.Equal("Permit Number: P1001 / STOLEN PERMIT", Shown(details))
                       details.Button2.PerformClick()
                       Pick(WaitFor(Of FSelFunc)(), "LOT PERMIT CHECK")
                       permit = WaitFor(Of FLAMTAPermit)()
                       Enter(permit.TextBox2, "P2002", permit.Button1)
                       Assert.Equal("Permit Number: P2002 / >PERMIT CLEAR<", Shown(WaitFor(Of FDetails)()))
                   End Sub)
    End Sub

    <Fact>
    Sub VirtualPermitShowsItsLotOrIssueTicketNow()
        Device.Run(Sub()
                       Menu("VIRTUAL PERMIT")
                       Dim permit As FVirtPerm = WaitFor(Of FVirtPerm)()
                       Enter(permit.TextBox2, "v1001", permit.Button1)
                       Dim details As FDetails = WaitFor(Of FDetails)()
                       Assert.Equal("PERMIT: V1001 / NORTH GARAGE", Shown(details))
                       ' For a virtual permit the first labels carry the lot, and ThirdLabel
                       ' carries the days.
                       Assert.Equal("MON-FRI", details.ThirdLabel.Text)
                       details.Button2.PerformClick()
                       Pick(WaitFor(Of FSelFunc)(), "VIRTUAL PERMIT")
                       permit = WaitFor(Of FVirtPerm)()
                       Enter(permit.TextBox2, "V9999", permit.Button1)
                       ' An unknown permit shows the not-on-file text, with its bar, and the
                       ' instruction to issue a ticket.
                       Assert.Equal("NOT ON FILE: |V9999 / ISSUE TICKET NOW", Shown(WaitFor(Of FDetails)()))
                   End Sub)
    End Sub

    <Fact>
    Sub BootListGivesEachOccurrenceItsReason()
        Device.Run(Sub()
                       ' With MO set to YES, every occurrence of a plate on the boot list is shown
                       ' in turn.
                       SetCustom("MO", "YES")
                       Menu("BOOT LOOKUP")
                       Dim state As FState = WaitFor(Of FState)()
                       Enter(state.TextBox2, "NY", state.Button1)
                       Dim boot As FBoot = WaitFor(Of FBoot)()
                       Enter(boot.TextBox1, "MULTI22", boot.Button1)
                       Dim details As FDetails = WaitFor(Of FDetails)()
                       ' The first occurrence for NY is shown first.
                       Assert.Equal("SCOFFLAW - TOW", details.ReasonLabel.Text)
                       EnterAfterBeeps(details)
                       ' Enter moves the next occurrence's reason into field 73 and keeps the
                       ' details screen open. Only a second Enter returns to the state screen.
                       Assert.Equal("UNPAID TICKETS - BOOT", GetCharVal(73))
                       Assert.False(details.IsDisposed)
                       details.Button1.PerformClick()
                       WaitFor(Of FState)()
                   End Sub)
    End Sub
End Class
