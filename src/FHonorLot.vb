''' <summary>
''' Runs one pass of an honor-lot check: the operator steps through the lot's spaces, enters or
''' confirms each plate, and the result is written into the lot's honor file. The file is read as
''' numbered records. Record 1 holds the per-pass time stamps, and each space's record holds an
''' 8-character slot per pass: a 3-character plate, a 1-character status and a 4-character amount in
''' cents. Load picks the starting space and pass, the navigation buttons move CurrentSpace with
''' wraparound, and SaveSpaceInformation writes the slot using the status chosen by
''' CheckDollarAmount. When that status is "T", control passes to FTicketPrompt, and Load later
''' records the reason it returns.
''' </summary>
Public Class FHonorLot

    ''' <summary>
    ''' Absolute space number, kept from StartSpaceNumber to StartSpaceNumber + MaxSpaces - 1 by
    ''' every button that moves it; each record index and file offset is derived from it.
    ''' </summary>
    Dim CurrentSpace As Double = 0
    Dim MaxSpaces As Double = 0
    Dim StartSpaceNumber As Double = 1
    ''' <summary>
    ''' Zero-based pass index, so pass slot n starts at character n * 8 + 16 of a space record;
    ''' StampEndTime is the one place that overwrites it with the one-based count from
    ''' HowManyPasses.
    ''' </summary>
    Dim CurrentPass As Double = 0
    ''' <summary>
    ''' Set by each SaveSpaceInformation call to whether the status it wrote was "T"; Button1 and
    ''' Button5 read it to decide whether to open the ticket prompt.
    ''' </summary>
    Dim ShowTicketPrompt As Boolean = False

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

#End Region

    Private Sub FHonorLot_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        GetDateTime()
        ' Both values are needed before the space is chosen: the last space, the wraparound point
        ' for every button, is MaxSpaces + StartSpaceNumber - 1.
        MaxSpaces = GetLongVal(NumberOfSpacesVal)

        StartSpaceNumber = GetLongVal(NumStartSpaceVal)

        'Pick the lot space. Lot spaces run from 01 to 99 or max spaces of this lot.
        If GetCharVal(HBoxFlowVal) = "DONE" Then
            CurrentSpace = StartSpaceNumber
        Else
            ' Resumes at the space stored before this form was disposed for the ticket prompt, so
            ' the operator returns to the same place in the lot.
            CurrentSpace = GetLongVal(HBoxCurrentSpaceVal)
        End If

        If GetLongVal(EditHonorBoxVal) > 0 Then
            ' A positive edit value selects an earlier pass to edit; both branches subtract 1
            ' because the stored and counted passes are one-based while slot arithmetic is
            ' zero-based.
            CurrentPass = GetLongVal(EditHonorBoxVal) - 1
        Else
            CurrentPass = HowManyPasses("") - 1
        End If

        ' A reason code left by the ticket prompt is written once and then cleared, so a later
        ' Load does not write it again.
        If GetCharVal(HBoxReasonVal) = "M" Or
        GetCharVal(HBoxReasonVal) = "O" Or
        GetCharVal(HBoxReasonVal) = "B" Or
        GetCharVal(HBoxReasonVal) = "Z" Or
        GetCharVal(HBoxReasonVal) = "1" Then
            StoreNoTicketReason(GetCharVal(HBoxReasonVal))
            StoreCharVal(HBoxReasonVal, "")
        End If

        ' A failed record read for the starting space sends the operator back to FSelFunc and
        ' disposes this form, since there is no slot to show.
        If GetLotPlateNumber() = False Then
            SelFuncForm = Nothing
            If SelFuncForm Is Nothing Then
                SelFuncForm = New FSelFunc
                SelFuncForm.Show()
                Dispose()
            End If
        End If

        Label3.Text = GetCharVal(SaveHBoxLotVal)
        Label1.Text = GetCharVal(PrintTimeVal)

        TextBox1.SelectAll()
        TextBox1.Focus()

    End Sub

    ''' <summary>
    ''' Writes one character over the status position of the current pass's slot in the space last
    ''' saved. (CurrentPass + 1) * 8 + 10 equals CurrentPass * 8 + 18, one past the 3 plate
    ''' characters that start at offset CurrentPass * 8 + 15.
    ''' </summary>
    Private Sub StoreNoTicketReason(ByVal NoTicketReason As String)

        Dim MemoryLocation As Integer = 0

        MemoryLocation = (CurrentPass + 1) * 8 + 10
        ' Uses the space in slot 15, last saved by SaveSpaceInformation, not CurrentSpace. Example:
        ' start 1, last space 5, pass 2: 5 * 177 + 26 = 911.
        MemoryLocation = (GetLongVal(NoTicketReasonSpaceVal) - StartSpaceNumber + 1) * 177 + MemoryLocation

        ' The replacement status overwrites the "T" written earlier, so CheckDollarAmount on a
        ' later pass returns this code when it finds the same plate here.
        WriteVirtualFile(GetCharVal(HonorFileNameVal), NoTicketReason, MemoryLocation)

    End Sub

    ''' <summary>
    ''' Saves only when a plate has been typed. An empty box leaves the slot as it was and just
    ''' advances, so ShowTicketPrompt keeps the value from the previous save.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        If TextBox1.Text <> "" Then
            ' Padding to 3 and upper-casing makes the plate match the fixed 3-character field and
            ' the way earlier passes are compared.
            SaveSpaceInformation(TextBox1.Text.PadRight(3, " ").ToUpper)
        End If

        ' Wraps after the last space. Example: start 1 and 50 spaces gives a last space of 50, so
        ' 50 moves to 1.
        If CurrentSpace = MaxSpaces + StartSpaceNumber - 1 Then
            CurrentSpace = StartSpaceNumber
        Else
            CurrentSpace = CurrentSpace + 1
        End If

        'reprompt for lot space and load the next blank

        If ShowTicketPrompt = True Then
            TicketPromptForm = Nothing
            If TicketPromptForm Is Nothing Then
                TicketPromptForm = New FTicketPrompt
                TicketPromptForm.Show()
                ' Stored after advancing, so when Load runs again with the flow not "DONE" it
                ' resumes at the next space, not the one just ticketed.
                StoreLongVal(HBoxCurrentSpaceVal, CurrentSpace)

                Dispose()
            End If
        Else
            ' Refreshes the text boxes and Button5 for the new space.
            GetLotPlateNumber()
        End If


    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' Once confirmed, the end time is stamped, and the form then hands off either to the
        ' upload form or to FSelFunc and disposes itself.
        If MsgBox("Lot Check Complete?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Button2.Visible = False
            Refresh()

            ' The "DONE" mark is cleared; FHBoxMain sets it again when the next check begins, so
            ' that check starts at the first space.
            StoreCharVal(HBoxFlowVal, "NO")

            StampEndTime()

            If GetCharVal(WirelessHonorboxVal) = "YES" Then

                'transmit now
                HBoxUploadForm = Nothing
                If HBoxUploadForm Is Nothing Then
                    HBoxUploadForm = New FHBoxUpload
                    HBoxUploadForm.Show()
                    Dispose()
                End If

            Else
                SelFuncForm = Nothing
                If SelFuncForm Is Nothing Then
                    SelFuncForm = New FSelFunc
                    SelFuncForm.Show()
                    Dispose()
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Writes the saved time into record 1 at the end-time position of the current pass. With 3
    ''' passes counted, the offset is (3 - 1) * 8 + 19 = 35, which is 4 characters after that pass's
    ''' start stamp at position 32, or character 33 read one-based. When HowManyPasses reports 20,
    ''' nothing is written and False is returned.
    ''' </summary>
    Private Function StampEndTime()

        Dim MemoryLocation As Double = 0

        CurrentPass = HowManyPasses("")
        If CurrentPass = 20 Then Return False

        MemoryLocation = (CurrentPass - 1) * 8 + 19

        WriteVirtualFile(GetCharVal(HonorFileNameVal), GetCharVal(SaveTimeVal), MemoryLocation)

        Return True

    End Function

    ''' <summary>
    ''' Loads the current space's record into the screen: the space number from characters 12 to 15,
    ''' this pass's plate, and the previous pass's plate on Button5. It returns False only when the
    ''' record read returns "ERROR", and True in every other case.
    ''' </summary>
    Private Function GetLotPlateNumber()
        Dim ReadLine As String = ""
        TextBox1.SelectAll()
        TextBox1.Focus()

        ' The record index is CurrentSpace - StartSpaceNumber + 2, because record 1 holds the
        ' lot's time stamps. Example: start 101 and space 101 read record 2.
        ReadLine = GetRecordNumberNoLength(GetCharVal(HonorFileNameVal), CurrentSpace + 1 - (StartSpaceNumber - 1))
        If ReadLine = "ERROR" Then Return False

        ' Val drops leading zeros, so a stored "0007" shows as 7.
        TextBox2.Text = Val(Mid(ReadLine, 12, 4)).ToString  'lot official number

        TextBox1.Text = Mid(ReadLine, CurrentPass * 8 + 16, 3) 'plate

        ' On the first pass there is no earlier slot, so the repeat-plate shortcut stays hidden.
        If CurrentPass >= 1 Then
            Button5.Text = Mid(ReadLine, (CurrentPass - 1) * 8 + 16, 3) 'plate

            ' A blank previous plate is 3 spaces; the button is hidden then so an empty plate
            ' cannot be repeated.
            If Button5.Text = "   " Then
                Button5.Visible = False
            Else
                Button5.Visible = True
            End If
        Else
            Button5.Visible = False
        End If

        Button3.Visible = False
        TextBox1.SelectAll()
        Refresh()

        Return True

    End Function

    Private Sub BtnRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRight.Click

        ' Same wraparound as Button1, without saving anything.
        If CurrentSpace = MaxSpaces + StartSpaceNumber - 1 Then
            CurrentSpace = StartSpaceNumber
        Else
            CurrentSpace = CurrentSpace + 1
        End If

        GetLotPlateNumber()
    End Sub

    Private Sub BtnLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLeft.Click

        ' Moving left from the first space wraps to the last one. Example: start 1 and 50 spaces
        ' make 1 move to 50.
        If CurrentSpace = StartSpaceNumber Then
            CurrentSpace = MaxSpaces + StartSpaceNumber - 1
        Else
            CurrentSpace = CurrentSpace - 1
        End If

        GetLotPlateNumber()
    End Sub

    Private Sub TextBox2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.GotFocus

        ' Focusing the space-number box makes it editable and shows Button3, which applies the
        ' typed number.
        TextBox2.ReadOnly = False    'allow editting background of lot space
        TextBox2.SelectAll()
        Button3.Visible = True

    End Sub
    ''' <summary>
    ''' Returns True for keys to suppress; only digits (codes 48 to 57) and backspace (8) are let
    ''' through. KCode arrives as a String, and each comparison with a number converts it back to a
    ''' numeric value.
    ''' </summary>
    Private Function TrapKey(ByVal KCode As String) As Boolean

        If (KCode >= 48 And KCode <= 57) Or KCode = 8 Then
            TrapKey = False
        Else
            TrapKey = True
        End If

    End Function

    Private Function TrapKey1(ByVal KCode As String) As Boolean

        ' Same test as TrapKey, with upper- and lower-case letters (65 to 90 and 97 to 122) also
        ' allowed for plates.
        If (KCode >= 48 And KCode <= 57) Or
        (KCode >= 65 And KCode <= 90) Or
        (KCode >= 97 And KCode <= 122) Or
        KCode = 8 Then
            TrapKey1 = False
        Else
            TrapKey1 = True
        End If

    End Function

    Private Sub TextBox2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress

        ' Setting Handled to True discards the key, so the space box only ever receives digits and
        ' backspace.
        e.Handled = TrapKey(Asc(e.KeyChar))

    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress

        e.Handled = TrapKey1(Asc(e.KeyChar))

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' This button allows the usere to type in a lot space number instead of
        ' scrolling to it with the left/right buttons

        TextBox2.ReadOnly = True    'not editting background anymore

        ' Clamps the typed number into the lot's range. Example: start 1 and 50 spaces, and typing
        ' 75 shows the maximum message and moves to space 50.
        If Val(TextBox2.Text) > MaxSpaces + StartSpaceNumber - 1 Then
            MsgBox("Maximum space for this lot is " & (MaxSpaces + StartSpaceNumber - 1).ToString)
            TextBox2.Text = (MaxSpaces + StartSpaceNumber - 1).ToString
            CurrentSpace = MaxSpaces + StartSpaceNumber - 1
        ElseIf Val(TextBox2.Text) < StartSpaceNumber Then
            MsgBox("Minimum space for this lot is " & StartSpaceNumber.ToString)
            TextBox2.Text = StartSpaceNumber.ToString
            CurrentSpace = StartSpaceNumber
        Else
            CurrentSpace = Val(TextBox2.Text)
        End If

        TextBox1.SelectAll() 'could be a half filled in plate # from the previous space
        TextBox1.Focus()

        Button3.Visible = False

        Refresh()

        GetLotPlateNumber()
    End Sub

    ''' <summary>
    ''' Marks the current space empty for this pass without moving on; the blank plate makes
    ''' CheckDollarAmount return "$" or "E" in place of a ticket status.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        TextBox1.Text = ""
        TextBox1.Focus()

        SaveSpaceInformation("   ")
    End Sub

    ''' <summary>
    ''' Writes 4 characters, the plate and the status, at the start of the current pass's slot,
    ''' leaving the 4-character amount after them as it was.
    ''' </summary>
    Private Sub SaveSpaceInformation(ByVal NewPlateNumber As String)

        Dim TicketType As String
        Dim MemoryLocation As Double = 0
        Dim DataToStore As String = ""

        TicketType = ""

        MemoryLocation = CurrentPass * 8 + 15
        ' Each space record is treated as 177 characters, with record 1 at offset 0. Example:
        ' start 1, space 3 and pass 0 give 3 * 177 + 15 = 546.
        MemoryLocation = (CurrentSpace - StartSpaceNumber + 1) * 177 + MemoryLocation

        ' The status is chosen from the record as it stands before this write, using the amount
        ' already stored in this pass's slot.
        TicketType = CheckDollarAmount(MemoryLocation + 4, NewPlateNumber)

        ' Padding again guards the slot width when the plate comes from Button5 or Button4.
        DataToStore = NewPlateNumber.PadRight(3, " ") & TicketType
        'write new plate number to file
        StoreLongVal(NoTicketReasonSpaceVal, CurrentSpace)
        ' Saving the space here lets StoreNoTicketReason later write to this same space after the
        ' ticket prompt returns, even though CurrentSpace has already moved on.
        StoreCharVal(HBoxMeterVal, CurrentSpace.ToString)
        WriteVirtualFile(GetCharVal(HonorFileNameVal), DataToStore.ToUpper, MemoryLocation)

        If TicketType = "T" Then
            ShowTicketPrompt = True
        Else
            ShowTicketPrompt = False
        End If


    End Sub

    ''' <summary>
    ''' Chooses the 1-character status for a plate from the cents stored in this pass's slot. The
    ''' status is "$" or "E" for a blank plate, the letter of the largest configured rate the amount
    ''' covers, or "T". For "T", earlier passes with the same plate can change the result, and a fee
    ''' is stored for printing.
    ''' </summary>
    Private Function CheckDollarAmount(ByVal MemoryLocation As Double, ByVal Platenumber As String)
        Dim ThisPassAmount As String = ""
        Dim TicketTypeString As String = ""

        Dim DollarsFromFile As Double = 0
        Dim RateHalfAmount As Double = 0
        Dim Rate40MinAmount As Double = 0
        Dim RateHourAmount As Double = 0
        Dim Rate80MinAmount As Double = 0
        Dim Rate90MinAmount As Double = 0
        Dim Rate100MinAmount As Double = 0
        Dim Rate2HoursAmount As Double = 0
        Dim Rate3HoursAmount As Double = 0
        Dim Rate4HoursAmount As Double = 0
        Dim Rate5HoursAmount As Double = 0
        Dim Rate6HoursAmount As Double = 0
        Dim Rate7HoursAmount As Double = 0
        Dim Rate8HoursAmount As Double = 0
        Dim Rate9HoursAmount As Double = 0
        Dim RateDayAmount As Double = 0
        Dim RateEBirdAmount As Double = 0
        Dim Rate20MinAmount As Double = 0
        Dim SpaceRecord As String

        SpaceRecord = ""

        SpaceRecord = GetRecordNumberNoLength(GetCharVal(HonorFileNameVal), CurrentSpace + 1 - (StartSpaceNumber - 1))

        ThisPassAmount = Mid(SpaceRecord, CurrentPass * 8 + 20, 4)
        ' The stored amount is in cents. Example: "0250" becomes 2.50.
        DollarsFromFile = Val(ThisPassAmount) / 100

        If Platenumber.Trim = "" Then
            If DollarsFromFile > 0 Then
                Return "$"
            Else
                Return "E"
            End If
        End If

        Rate20MinAmount = Val(GetCharVal(SaveHBox20MinAmtVal))
        RateHalfAmount = Val(GetCharVal(SaveHBoxHalfAmtVal))
        Rate40MinAmount = Val(GetCharVal(SaveHBox40MinAmtVal))
        RateHourAmount = Val(GetCharVal(SaveHBoxHourAmtVal))
        Rate80MinAmount = Val(GetCharVal(SaveHBox80MinAmtVal))
        Rate90MinAmount = Val(GetCharVal(SaveHBox90MinAmtVal))
        Rate100MinAmount = Val(GetCharVal(SaveHBox100MinAmtVal))
        Rate2HoursAmount = Val(GetCharVal(SaveHBox2HoursAmtVal))
        Rate3HoursAmount = Val(GetCharVal(SaveHBox3HoursAmtVal))
        Rate4HoursAmount = Val(GetCharVal(SaveHBox4HoursAmtVal))
        Rate5HoursAmount = Val(GetCharVal(SaveHBox5HoursAmtVal))
        Rate6HoursAmount = Val(GetCharVal(SaveHBox6HoursAmtVal))
        Rate7HoursAmount = Val(GetCharVal(SaveHBox7HoursAmtVal))
        Rate8HoursAmount = Val(GetCharVal(SaveHBox8HoursAmtVal))
        Rate9HoursAmount = Val(GetCharVal(SaveHBox9HoursAmtVal))
        RateDayAmount = Val(GetCharVal(SaveHBoxDayAmtVal))
        RateEBirdAmount = Val(GetCharVal(SaveHBoxEBirdAmtVal))

        ' Tiers are tested from the longest to the shortest, and a rate of 0 is skipped, so the
        ' first covered rate wins. Example: with hour 2.00 and 2 hours 4.00, a payment of 3.00
        ' fails the 2-hour tier and returns "H".
        If DollarsFromFile >= RateDayAmount And RateDayAmount > 0 Then
            TicketTypeString = "D"
        ElseIf DollarsFromFile >= Rate9HoursAmount And Rate9HoursAmount > 0 Then
            TicketTypeString = "9"
        ElseIf DollarsFromFile >= Rate8HoursAmount And Rate8HoursAmount > 0 Then
            TicketTypeString = "8"
        ElseIf DollarsFromFile >= Rate7HoursAmount And Rate7HoursAmount > 0 Then
            TicketTypeString = "7"
        ElseIf DollarsFromFile >= Rate6HoursAmount And Rate6HoursAmount > 0 Then
            TicketTypeString = "6"
        ElseIf DollarsFromFile >= Rate5HoursAmount And Rate5HoursAmount > 0 Then
            TicketTypeString = "5"
        ElseIf DollarsFromFile >= Rate4HoursAmount And Rate4HoursAmount > 0 Then
            TicketTypeString = "4"
        ElseIf DollarsFromFile >= Rate3HoursAmount And Rate3HoursAmount > 0 Then
            TicketTypeString = "3"
        ElseIf DollarsFromFile >= Rate2HoursAmount And Rate2HoursAmount > 0 Then
            TicketTypeString = "2"
        ElseIf DollarsFromFile >= Rate100MinAmount And Rate100MinAmount > 0 Then
            TicketTypeString = "Q"
        ElseIf DollarsFromFile >= Rate90MinAmount And Rate90MinAmount > 0 Then
            TicketTypeString = "J"
        ElseIf DollarsFromFile >= Rate80MinAmount And Rate80MinAmount > 0 Then
            TicketTypeString = "K"
        ElseIf DollarsFromFile >= RateHourAmount And RateHourAmount > 0 Then
            TicketTypeString = "H"
        ElseIf DollarsFromFile >= Rate40MinAmount And Rate40MinAmount > 0 Then
            TicketTypeString = "V"
        ElseIf DollarsFromFile >= RateHalfAmount And RateHalfAmount > 0 Then
            TicketTypeString = "A"
        ElseIf DollarsFromFile >= Rate20MinAmount And Rate20MinAmount > 0 Then
            TicketTypeString = "W"
        Else
            TicketTypeString = "T"           'cannot leave the lot
        End If

        'search for multiple passes
        If TicketTypeString = "T" And CurrentPass >= 1 Then
            Dim Pass As Double
            Dim PassData As String
            Dim ThisSpaceCardData As String
            Dim PassStartTime As String
            Dim LotCardData As String = ""

            LotCardData = GetRecordNumberNoLength(GetCharVal(HonorFileNameVal), 1)

            ThisSpaceCardData = ""
            ThisSpaceCardData = GetRecordNumberNoLength(GetCharVal(HonorFileNameVal), CurrentSpace - StartSpaceNumber + 1)

            Pass = 0
            PassData = ""
            PassStartTime = ""

            ' Runs from the newest earlier pass back to pass 1. A match with status T, D, M, O or
            ' 1 returns at once, so the newest such match wins. PassStartTime ends up holding
            ' record 1's field for the oldest matching pass.
            For Pass = CurrentPass To 1 Step -1
                ' Slot (Pass - 1) covers the zero-based earlier passes CurrentPass - 1 down to 0.
                ' The current pass is never compared with itself.
                PassData = Mid(SpaceRecord, (Pass - 1) * 8 + 16, 4)
                If Mid(PassData, 1, 3) = Platenumber Then  'check last cars recorded parking in that space

                    ThisPassAmount = Mid(SpaceRecord, (Pass - 1) * 8 + 20, 4)

                    ' Amounts from every matching earlier pass are added before any status return,
                    ' so the running total includes all passes checked so far.
                    DollarsFromFile = DollarsFromFile + Val(ThisPassAmount) / 100

                    'if free ticket or parked in space for free then return "P" parking permit "s" stay overnight

                    PassStartTime = Mid(LotCardData, (Pass - 1) * 8 + 16, 4)

                    If Mid(PassData, 4, 1) = "T" Then
                        Return "S"
                    ElseIf Mid(PassData, 4, 1) = "D" Then
                        Return "P"
                    ElseIf Mid(PassData, 4, 1) = "M" Then
                        Return Mid(PassData, 4, 1)
                    ElseIf Mid(PassData, 4, 1) = "O" Then
                        Return Mid(PassData, 4, 1)
                    ElseIf Mid(PassData, 4, 1) = "1" Then
                        Return Mid(PassData, 4, 1)
                    End If

                End If

            Next Pass

            'ok he only went into one space with a paid ticket
            If DollarsFromFile > 0 And PassStartTime.Trim <> "" Then
                'figure out how much left is on his ticket as of now
                'find out how much in the space and let him in without drag up
                Dim TimeElapsed As Double = 0
                ' Each later tier is tested only while the result is still "T". The Day rate is
                ' not part of this proration.
                Dim LostAmountPaid As Double = 0

                'get the time elapsed
                TimeElapsed = GetTimeElapsed(PassStartTime)
                If Rate9HoursAmount > 0 And DollarsFromFile >= Rate9HoursAmount Then
                    LostAmountPaid = TimeElapsed / 540 * Rate9HoursAmount
                    If LostAmountPaid > DollarsFromFile Then
                        TicketTypeString = "T" 'cannot leave lot
                    Else
                        TicketTypeString = "L" 'dropped ticket
                    End If

                Else
                    TicketTypeString = "T" 'cannot leave lot
                End If


                If TicketTypeString = "T" And Rate8HoursAmount > 0 And DollarsFromFile >= Rate8HoursAmount Then
                    LostAmountPaid = TimeElapsed / 480 * Rate8HoursAmount
                    If LostAmountPaid > DollarsFromFile Then
                        TicketTypeString = "T" 'cannot leave lot
                    Else
                        TicketTypeString = "L" 'dropped ticket
                    End If

                End If
                If TicketTypeString = "T" And Rate7HoursAmount > 0 And DollarsFromFile >= Rate7HoursAmount Then
                    LostAmountPaid = TimeElapsed / 420 * Rate7HoursAmount
                    If LostAmountPaid > DollarsFromFile Then
                        TicketTypeString = "T" 'cannot leave lot
                    Else
                        TicketTypeString = "L" 'dropped ticket
                    End If

                End If
                If TicketTypeString = "T" And Rate6HoursAmount > 0 And DollarsFromFile >= Rate6HoursAmount Then
                    LostAmountPaid = TimeElapsed / 360 * Rate6HoursAmount
                    If LostAmountPaid > DollarsFromFile Then
                        TicketTypeString = "T" 'cannot leave lot
                    Else
                        TicketTypeString = "L" 'dropped ticket
                    End If

                End If

                If TicketTypeString = "T" And Rate5HoursAmount > 0 And DollarsFromFile >= Rate5HoursAmount Then
                    LostAmountPaid = TimeElapsed / 300 * Rate5HoursAmount
                    If LostAmountPaid > DollarsFromFile Then
                        TicketTypeString = "T" 'cannot leave lot
                    Else
                        TicketTypeString = "L" 'dropped ticket
                    End If

                End If
                If TicketTypeString = "T" And Rate4HoursAmount > 0 And DollarsFromFile >= Rate4HoursAmount Then
                    LostAmountPaid = TimeElapsed / 240 * Rate4HoursAmount
                    If LostAmountPaid > DollarsFromFile Then
                        TicketTypeString = "T" 'cannot leave lot
                    Else
                        TicketTypeString = "L" 'dropped ticket
                    End If

                End If

                If TicketTypeString = "T" And Rate3HoursAmount > 0 And DollarsFromFile >= Rate3HoursAmount Then
                    LostAmountPaid = TimeElapsed / 180 * Rate3HoursAmount
                    If LostAmountPaid > DollarsFromFile Then
                        TicketTypeString = "T" 'cannot leave lot
                    Else
                        TicketTypeString = "L" 'dropped ticket
                    End If

                End If

                If TicketTypeString = "T" And Rate2HoursAmount > 0 And DollarsFromFile >= Rate2HoursAmount Then
                    LostAmountPaid = TimeElapsed / 120 * Rate2HoursAmount
                    If LostAmountPaid > DollarsFromFile Then
                        TicketTypeString = "T" 'cannot leave lot
                    Else
                        TicketTypeString = "L" 'dropped ticket
                    End If

                End If
                If TicketTypeString = "T" And Rate100MinAmount > 0 And DollarsFromFile >= Rate100MinAmount Then
                    LostAmountPaid = TimeElapsed / 100 * Rate100MinAmount
                    If LostAmountPaid > DollarsFromFile Then
                        TicketTypeString = "T" 'cannot leave lot
                    Else
                        TicketTypeString = "L" 'dropped ticket
                    End If

                End If

                If TicketTypeString = "T" And Rate90MinAmount > 0 And DollarsFromFile >= Rate90MinAmount Then
                    LostAmountPaid = TimeElapsed / 90 * Rate90MinAmount
                    If LostAmountPaid > DollarsFromFile Then
                        TicketTypeString = "T" 'cannot leave lot
                    Else
                        TicketTypeString = "L" 'dropped ticket
                    End If

                End If

                If TicketTypeString = "T" And Rate80MinAmount > 0 And DollarsFromFile >= Rate80MinAmount Then
                    LostAmountPaid = TimeElapsed / 80 * Rate80MinAmount
                    If LostAmountPaid > DollarsFromFile Then
                        TicketTypeString = "T" 'cannot leave lot
                    Else
                        TicketTypeString = "L" 'dropped ticket
                    End If

                End If
                If TicketTypeString = "T" And RateHourAmount > 0 And DollarsFromFile >= RateHourAmount Then
                    LostAmountPaid = TimeElapsed / 60 * RateHourAmount
                    If LostAmountPaid > DollarsFromFile Then
                        TicketTypeString = "T" 'cannot leave lot
                    Else
                        TicketTypeString = "L" 'dropped ticket
                    End If

                End If
                If TicketTypeString = "T" And Rate40MinAmount > 0 And DollarsFromFile >= Rate40MinAmount Then
                    LostAmountPaid = TimeElapsed / 40 * Rate40MinAmount
                    If LostAmountPaid > DollarsFromFile Then
                        TicketTypeString = "T" 'cannot leave lot
                    Else
                        TicketTypeString = "L" 'dropped ticket
                    End If

                End If

                If TicketTypeString = "T" And RateHalfAmount > 0 And DollarsFromFile >= RateHalfAmount Then
                    LostAmountPaid = TimeElapsed / 30 * RateHalfAmount
                    If LostAmountPaid > DollarsFromFile Then
                        TicketTypeString = "T" 'cannot leave lot
                    Else
                        TicketTypeString = "L" 'dropped ticket
                    End If

                End If

                If TicketTypeString = "T" And Rate20MinAmount > 0 And DollarsFromFile >= Rate20MinAmount Then
                    LostAmountPaid = TimeElapsed / 20 * Rate20MinAmount
                    If LostAmountPaid > DollarsFromFile Then
                        TicketTypeString = "T" 'cannot leave lot
                    Else
                        TicketTypeString = "L" 'dropped ticket
                    End If

                End If

            End If

            ThisPassAmount = ""

            ThisPassAmount = (RateDayAmount - DollarsFromFile).ToString    'subtotal amount

            ' Stores the Day rate minus the total paid as the fee to print, even when the
            ' proration changed the status to "L". Example: a Day rate of 12.00 and 4.00 paid
            ' store 8.
            StoreCharVal(PrintFeeVal, (RateDayAmount - DollarsFromFile).ToString)
        End If

        ' On the first pass there are no earlier slots to add, so the fee is the Day rate minus
        ' this pass's amount.
        If TicketTypeString = "T" And CurrentPass = 0 Then
            ThisPassAmount = ""
            ThisPassAmount = ((RateDayAmount - DollarsFromFile) * 100).ToString    'subtotal amount

            StoreCharVal(PrintFeeVal, (RateDayAmount - DollarsFromFile).ToString)
        End If



        Return TicketTypeString

    End Function

    ''' <summary>
    ''' StampTime is the earlier HHMM stamp and 157 the current HHMM.
    ''' Result in minutes.
    ''' </summary>
    Private Function GetTimeElapsed(ByVal StampTime As String)

        ' Both times are HHMM strings, with the current time taken from CurrentPassTimeVal.
        Dim TimeNow As String = ""
        Dim StampHour As Double = 0
        Dim StampMinute As Double = 0
        Dim NowHour As Double = 0
        Dim NowMinute As Double = 0
        Dim Total As Double = 0
        Dim TotalString As String = ""

        'get time now which is end time

        TimeNow = GetCharVal(CurrentPassTimeVal)   'get time HHMM

        StampHour = Val(Mid(StampTime, 1, 2))
        StampMinute = Val(Mid(StampTime, 3, 2))

        NowHour = Val(Mid(TimeNow, 1, 2))
        NowMinute = Val(Mid(TimeNow, 3, 2))

        'get time elapsed in minutes

        Total = 0
        ' A stamp later than now, as happens across midnight, gives 1 minute, not a negative
        ' value.
        If StampHour > NowHour Or (StampHour = NowHour And StampMinute > NowMinute) Then
            Return 1
        End If
        If NowMinute >= StampMinute Then
            Total = (NowHour - StampHour) * 60
            Total = Total + NowMinute - StampMinute
        Else
            ' Borrows an hour when the minutes would go negative. Example: stamp 0945 and now 1110
            ' give (11 - 9 - 1) * 60 + 10 + 60 - 45 = 85.
            Total = (NowHour - StampHour - 1) * 60
            Total = Total + NowMinute + 60 - StampMinute
        End If

        Return Total
    End Function

    ''' <summary>
    ''' Repeats the previous pass's plate in this space, then advances. Unlike Button1, the next
    ''' space is loaded before the ticket prompt is checked.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        SaveSpaceInformation(Button5.Text)

        If CurrentSpace = MaxSpaces + StartSpaceNumber - 1 Then
            CurrentSpace = StartSpaceNumber
        Else
            CurrentSpace = CurrentSpace + 1
        End If

        'reprompt for lot space and load the next blank

        GetLotPlateNumber()

        If ShowTicketPrompt = True Then
            TicketPromptForm = Nothing
            If TicketPromptForm Is Nothing Then
                TicketPromptForm = New FTicketPrompt
                TicketPromptForm.Show()
                ' Stores the already advanced space, so Load resumes past the space just ticketed.
                StoreLongVal(HBoxCurrentSpaceVal, CurrentSpace)

                Dispose()
            End If
        End If


    End Sub

    Private Sub TextBox1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyUp

        ' Typing the third non-blank character submits the plate as if Button1 were pressed, so
        ' full plates need no button press.
        If TextBox1.Text.Trim.Length = 3 And TextBox1.Text <> "  " Then
            Button1_Click(sender, e)
        End If

    End Sub

End Class
