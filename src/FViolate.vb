''' <summary>
''' Lets the user pick a parking violation from the fixed-width file violate.a, either by typing its
''' code or by scrolling with the arrow buttons or keys, and then copies the chosen record's fields
''' into the shared value slots read through GetCharVal. The current record line lives in
''' ViolateDesc. The load handler, the scroll buttons, the text box and PerformChangeViolation all
''' replace it, and ShowData or the text box handler mirror it into Label1, Label2 and TextBox2.
''' Enter or Button1 checks the record's time window, stores its fields, opens the first follow-up
''' form its flags call for and disposes this form. In PARKIOU mode the load handler stores the
''' fields for a preset code and moves on without waiting for input.
''' </summary>
Public Class FViolate

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Current record line from violate.a, read by position: 0-2 code, 3-27 ordinance, 44-68 and
    ''' 69-93 description lines, 94-99 one-character flags, 100-103 begin and end hours, then a days
    ''' field, a ten-character field at 127 and three six-character fines ending at position 155.
    ''' Empty until the load handler fills it.
    ''' </summary>
    Dim ViolateDesc As String = ""

#Region " Menu Event Procedures"

    ''' <summary>
    ''' Keeps both buttons right-aligned with a 5-pixel margin and the labels at nearly full width.
    ''' At a form width of 240 and a button width of 60, Left becomes 175. Any rotation away from
    ''' Angle0 also hides the soft keyboard, and Refresh repaints at the new layout.
    ''' </summary>
    Private Sub Me_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5
        Label1.Width = Me.Width - 5
        Label2.Width = Me.Width - 5
        If Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation <> Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0 Then
            SIPToggle.HideKeyboard()
        End If
        Me.Refresh()
    End Sub
#End Region

    ''' <summary>
    ''' KCode arrives as the character code from KeyPress. Enter is 13, the same value as
    ''' Keys.Enter, so Enter in the code box acts like Button1 and returns True, which marks the key
    ''' handled so it is not typed into the box. Any other key returns False and is typed normally.
    ''' </summary>
    Private Function TrapKey(KCode As String, sender As Object, e As System.EventArgs) As Boolean

        If KCode = Keys.Enter Then
            TrapKey = True
            Call Button1_Click(sender, e)
        Else
            TrapKey = False
        End If

    End Function

    ''' <summary>
    ''' Called from KeyUp with the key code. The right arrow does what BtnRight does and the left
    ''' arrow what BtnLeft does. The result becomes e.Handled, and other keys return False.
    ''' </summary>
    Private Function TrapKey2(KCode As String, sender As Object, e As System.EventArgs) As Boolean

        If KCode = Keys.Right Then
            TrapKey2 = True
            Call BtnRight_Click(sender, e)
        ElseIf KCode = Keys.Left Then
            TrapKey2 = True
            Call BtnLeft_Click(sender, e)
        Else
            TrapKey2 = False
        End If

    End Function

    ''' <summary>
    ''' Enter is caught on KeyPress, where KeyChar carries the character. Arrows are caught on
    ''' KeyUp, because arrow keys produce no KeyPress character.
    ''' </summary>
    Private Sub Textbox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress

        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)

    End Sub

    Private Sub Textbox2_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyUp

        e.Handled = TrapKey2(e.KeyCode, sender, e)

    End Sub

    ''' <summary>
    ''' Escape path: builds a fresh selection form in the shared starter slot, shows it, then
    ''' disposes this form. Clearing the slot first means the Is Nothing test always passes, so an
    ''' earlier instance is never reused.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' ESC should take you to the change vehicle screen should only be available at top of FlowList
        ' close this form...use MIWS as background
        starter.SelFuncForm = Nothing
        If starter.SelFuncForm Is Nothing Then
            starter.SelFuncForm = New FSelFunc()
            starter.SelFuncForm.Show()
            Me.Dispose()
        End If


    End Sub

    ''' <summary>
    ''' Commits the selected violation. Label1's text doubles as the found flag, so both blocks are
    ''' skipped while it reads NOT FOUND. With the VBOOT option on, the saved code is first
    ''' rewritten through PerformChangeViolation using the reason from vboot.GetVBootList, which may
    ''' replace ViolateDesc and the labels; the second block then runs against that new record.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        If GetCharVal(UseVBoot) = "VBOOT" And Not Label1.Text = "NOT FOUND" Then
            ' Hidden while the change runs so it cannot be pressed again, and shown again
            ' afterwards.
            Button1.Visible = False
            Me.Refresh()
            ' PerformChangeViolation starts from SaveViolateVal, so the current three-character
            ' code must be stored before it is called.
            StoreCharVal(SaveViolateVal, ViolateDesc.Substring(0, 3))
            ' The empty Then branch skips the change for one client when the saved plate is
            ' exactly "NOPLATE " (with its trailing space).
            If GetCharVal(SavePlateVal) = "NOPLATE " And GetCharVal(ClientName) = "FTLEWIS" Then
            Else
                PerformChangeViolation(vboot.GetVBootList())
            End If
            Button1.Visible = True
            Me.Refresh()
        End If


        If Label1.Text <> "NOT FOUND" Then
            Dim NewTime As String
            Dim FrTime As String = ""
            Dim ToTime As String = ""
            Dim CurTime As String = ""

            NewTime = ""
            ' Hours come from positions 100-103. A value of "00" or two spaces means no limit on
            ' that side; otherwise "00" is appended to make a four-character bound, so "08"
            ' becomes "0800". CurTime is compared as text, which follows time order only when both
            ' are zero-padded digits of the same length. With a stored time of "0745", "0745" <
            ' "0800" rejects the violation and leaves the form open.
            FrTime = ViolateDesc.Substring(100, 2)
            ToTime = ViolateDesc.Substring(102, 2)
            CurTime = GetCharVal(SaveTimeVal)
            If Not FrTime = "00" And Not FrTime = "  " Then
                FrTime = FrTime & "00"
                If CurTime < FrTime Then
                    MsgBox("Invalid Time for Violation")
                    Exit Sub
                End If
            End If
            If Not ToTime = "00" And Not ToTime = "  " Then
                ToTime = ToTime & "00"
                If CurTime > ToTime Then
                    MsgBox("Invalid Time for Violation")
                    Exit Sub
                End If
            End If
            ' From here the record must be at least 156 characters, since the last fine ends at
            ' position 155. Each field goes into its own shared slot for later forms and printing.
            ' Characters 28-43, 104-109, 111-113 and 137 are not copied.
            Button1.Visible = False
            Me.Refresh()
            StoreCharVal(SaveViolateVal, ViolateDesc.Substring(0, 3))
            StoreCharVal(PrintOrdinanceVal, ViolateDesc.Substring(3, 25)) 'This should be the desc here
            StoreCharVal(PrintViolDesc1Val, ViolateDesc.Substring(44, 25)) 'This should be the desc here
            StoreCharVal(PrintViolDesc2Val, ViolateDesc.Substring(69, 25)) 'This should be the desc here
            StoreCharVal(PlateMonthFlagVal, ViolateDesc.Substring(94, 1)) 'Should be "1" or "0"
            StoreCharVal(MeterFlagVal, ViolateDesc.Substring(95, 1)) 'Should be "1" or "0"
            StoreCharVal(ChalkFlagVal, ViolateDesc.Substring(96, 1)) 'Should be "1" or "0"
            StoreCharVal(CommentFlagVal, ViolateDesc.Substring(97, 1)) 'Should be "1" or "0"
            StoreCharVal(StickerFlagVal, ViolateDesc.Substring(98, 1)) 'Should be "1" or "0"
            StoreCharVal(OverTimeFlagVal, ViolateDesc.Substring(99, 1)) 'Should be "1" or "0"
            StoreCharVal(BeginTimeFlagVal, ViolateDesc.Substring(100, 2))
            StoreCharVal(EndTimeFlagVal, ViolateDesc.Substring(102, 2))
            StoreCharVal(FootBallFlagVal, ViolateDesc.Substring(110, 1))
            StoreCharVal(PrintDaysEffectVal, ViolateDesc.Substring(114, 13))
            StoreCharVal(PrintComputilVal, ViolateDesc.Substring(127, 10))
            StoreCharVal(PrintFine1Val, ViolateDesc.Substring(138, 6))
            StoreCharVal(PrintFine2Val, ViolateDesc.Substring(144, 6))
            StoreCharVal(PrintFine3Val, ViolateDesc.Substring(150, 6))
            ' With the comment flag off, comment text left in the three comment slots is blanked
            ' so it does not carry over onto this violation.
            If GetCharVal(CommentFlagVal) = "0" Then
                StoreCharVal(PrintComment1Val, "")
                StoreCharVal(PrintComment2Val, "")
                StoreCharVal(PrintComment3Val, "")
            End If
            ' Only the first matching follow-up opens, in the order comment, meter, chalk,
            ' sticker. Each is also suppressed by its own settings (CommentLastPrompt or
            ' MeterLastPrompt set to YES, XMETER, the special meter flag, CHALKDATA). When none
            ' applies, GetNextForm is called with an empty string.
            If GetCharVal(CommentFlagVal) = "1" And GetCharVal(CommentLastPrompt) <> "YES" Then
                starter.CommentForm = Nothing
                If starter.CommentForm Is Nothing Then
                    starter.CommentForm = New FComment()
                    starter.CommentForm.Show()
                End If
            ElseIf GetCharVal(MeterFlagVal) = "1" And GetCharVal(ExpandXMeter) <> "XMETER" And GetCharVal(SpecialMeterFlag) <> "YES" And GetCharVal(MeterLastPrompt) <> "YES" Then
                starter.MeterForm = Nothing
                If starter.MeterForm Is Nothing Then
                    starter.MeterForm = New FMeter()
                    starter.MeterForm.Show()
                End If
            ElseIf GetCharVal(ChalkFlagVal) = "1" And GetCharVal(ChalkData) <> "CHALKDATA" Then
                starter.ChalkForm = Nothing
                If starter.ChalkForm Is Nothing Then
                    starter.ChalkForm = New FChalk()
                    starter.ChalkForm.Show()
                End If
            ElseIf GetCharVal(StickerFlagVal) = "1" Then
                starter.StickerForm = Nothing
                If starter.StickerForm Is Nothing Then
                    starter.StickerForm = New FSticker()
                    starter.StickerForm.Show()
                End If
            Else
                GetNextForm("")
            End If


            ' Reached only after both time checks pass; a rejected time exits earlier and keeps
            ' the form on screen.
            Me.Dispose()
        End If


    End Sub

    ''' <summary>
    ''' Two modes. In PARKIOU mode the code saved in IOUViolationCodeVal is looked up, its fields
    ''' are stored, GetNextIOUForm is called and the form disposes itself during load. Otherwise the
    ''' form is prepared for browsing and typing.
    ''' </summary>
    Private Sub FViolate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If GetCharVal(MenuProgramVal) = "PARKIOU" Then
            ' The match width of 3 covers the three-character code field at the start of each
            ' record.
            ViolateDesc = FindRecordLine(GetCharVal(IOUViolationCodeVal), 3, "violate.a")
            Dim NewTime As String
            Dim FrTime As String = ""
            Dim ToTime As String = ""
            Dim CurTime As String = ""

            NewTime = ""
            ' A code not in the violation file (or a short line) leaves the slots as they are.
            If ViolateDesc.Length >= 156 Then
                ' Same offsets as in Button1_Click, but without the time-window check or any
                ' follow-up form.
                StoreCharVal(SaveViolateVal, ViolateDesc.Substring(0, 3))
                StoreCharVal(PrintOrdinanceVal, ViolateDesc.Substring(3, 25)) 'This should be the desc here
                StoreCharVal(PrintViolDesc1Val, ViolateDesc.Substring(44, 25)) 'This should be the desc here
                StoreCharVal(PrintViolDesc2Val, ViolateDesc.Substring(69, 25)) 'This should be the desc here
                StoreCharVal(PlateMonthFlagVal, ViolateDesc.Substring(94, 1)) 'Should be "1" or "0"
                StoreCharVal(MeterFlagVal, ViolateDesc.Substring(95, 1)) 'Should be "1" or "0"
                StoreCharVal(ChalkFlagVal, ViolateDesc.Substring(96, 1)) 'Should be "1" or "0"
                StoreCharVal(CommentFlagVal, ViolateDesc.Substring(97, 1)) 'Should be "1" or "0"
                StoreCharVal(StickerFlagVal, ViolateDesc.Substring(98, 1)) 'Should be "1" or "0"
                StoreCharVal(OverTimeFlagVal, ViolateDesc.Substring(99, 1)) 'Should be "1" or "0"
                StoreCharVal(BeginTimeFlagVal, ViolateDesc.Substring(100, 2))
                StoreCharVal(EndTimeFlagVal, ViolateDesc.Substring(102, 2))
                StoreCharVal(FootBallFlagVal, ViolateDesc.Substring(110, 1))
                StoreCharVal(PrintDaysEffectVal, ViolateDesc.Substring(114, 13))
                StoreCharVal(PrintComputilVal, ViolateDesc.Substring(127, 10))
                StoreCharVal(PrintFine1Val, ViolateDesc.Substring(138, 6))
                StoreCharVal(PrintFine2Val, ViolateDesc.Substring(144, 6))
                StoreCharVal(PrintFine3Val, ViolateDesc.Substring(150, 6))
                If GetCharVal(CommentFlagVal) = "0" Then
                    StoreCharVal(PrintComment1Val, "")
                    StoreCharVal(PrintComment2Val, "")
                    StoreCharVal(PrintComment3Val, "")
                End If
            End If
            ' Called whether or not the code was found, so a missing record still moves on with
            ' the slots unchanged.
            GetNextIOUForm()
            Me.Dispose()
        Else

            ' Only the caption of Label3 is translated; record text is shown as stored.
            If GetCharVal(LanguageType) = "SPANISH" Then
                Label3.Text = "VIOLACIÓN:"
            End If
            TextBox2.SelectAll()
            TextBox2.Focus()
            ' With no saved violation the browse starts over: the shared RecordPointer is reset to
            ' 0 and a scroll supplies the record. Otherwise the saved code is looked up again, so
            ' returning to this form shows the earlier choice.
            If GetCharVal(SaveViolateVal) = "" Then
                RecordPointer = 0
                ViolateDesc = ScrollUpThroughFile("\dordalia\violate.a")
                ShowData()
                Exit Sub
            Else
                ViolateDesc = FindRecordLine(GetCharVal(SaveViolateVal), 3, "violate.a")
                ShowData()
                Exit Sub
            End If
        End If


    End Sub

    ''' <summary>
    ''' Both scroll buttons replace ViolateDesc with the neighbouring line of violate.a in their
    ''' direction and redisplay it. The arrow keys reach them through TrapKey2.
    ''' </summary>
    Private Sub BtnRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRight.Click
        ViolateDesc = ScrollUpThroughFile("\dordalia\violate.a")
        ShowData()
    End Sub

    Private Sub BtnLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLeft.Click
        ViolateDesc = ScrollDownThroughFile("\dordalia\violate.a")
        ShowData()
    End Sub

    ''' <summary>
    ''' Looks up the code as it is typed, upper-cased, using the typed length as the match width, so
    ''' "1" is searched with width 1 and "123" with width 3. ShowData's own assignment to
    ''' TextBox2.Text also raises this event, repeating the lookup for the three-character code. An
    ''' empty box leaves the labels unchanged.
    ''' </summary>
    Private Sub TextBox2_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox2.TextChanged
        If TextBox2.Text.Length > 0 Then
            ViolateDesc = FindRecordLine(TextBox2.Text.ToUpper, TextBox2.Text.Length, "violate.a")
            ' A result of 16 characters or more counts as found. Anything shorter, including an
            ' empty result, shows NOT FOUND, which Button1_Click then treats as no selection.
            If ViolateDesc.Length >= 16 Then
                Label1.Text = ViolateDesc.Substring(44, 25)
                Label2.Text = ViolateDesc.Substring(69, 25)
            Else
                Label1.Text = "NOT FOUND"
                Label2.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirrors ViolateDesc onto the screen: both description lines go into the labels and the code
    ''' into the text box, selected so the next keystroke replaces it.
    ''' </summary>
    Private Sub ShowData()
        If ViolateDesc.Length >= 16 Then
            Label1.Text = ViolateDesc.Substring(44, 25)
            Label2.Text = ViolateDesc.Substring(69, 25)
            TextBox2.Text = ViolateDesc.Substring(0, 3)
            TextBox2.SelectAll()
            TextBox2.Focus()
        Else
            Label1.Text = "NOT FOUND"
            Label2.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Rewrites the first character of the saved violation code with a configured value chosen by
    ''' VBootReason, keeps everything from position 1 on, then looks the new code up and shows it.
    ''' The digit depends on the NormalVBoot setting or on the client branch below. If no branch
    ''' matches the client and code, GoodBarc stays False and nothing changes. Substring(1) needs at
    ''' least one character and the position tests need three, which Button1_Click provides by
    ''' storing the three-character code first.
    ''' </summary>
    Public Sub PerformChangeViolation(ByVal VBootReason As Integer)
        'This intended to change the dv, tl, cp, lc, cu, db, md, or ff Violation
        Dim GoodBarc As Boolean
        Dim HardCodeTL As String
        Dim HardCodeCP As String
        Dim HardCodeLC As String
        Dim HardCodeCU As String
        Dim HardCodeDB As String
        Dim HardCodeMD As String
        Dim HardCodeFF As String
        Dim HardCodeOV As String
        Dim HardCodeCC As String
        Dim HardCodeVo As String = GetCharVal(NotOnVBoot)
        Dim VioToUse As String = GetCharVal(SaveViolateVal)

        HardCodeTL = GetCharVal(OnVBootLevel1)
        HardCodeCP = GetCharVal(OnVBootLevel2)
        HardCodeLC = GetCharVal(OnVBootLevel3)
        HardCodeCU = GetCharVal(OnVBootLevel4)
        HardCodeDB = GetCharVal(OnVBootLevel5)
        HardCodeMD = GetCharVal(OnVBootLevel6)
        HardCodeFF = GetCharVal(OnVBootLevel7)
        HardCodeOV = GetCharVal(OnVBootLevel8)
        HardCodeCC = GetCharVal(OnVBootLevel9)
        GoodBarc = False 'False indicates misread or error in initial data collection
        If GetCharVal(NormalVBoot) = "NORMAL" Then
            ' Reason 0 takes the NotOnVBoot value. If that holds "1", code "205" becomes "105".
            If VBootReason = 0 Then 'This is the flag from calling form when not sure why its being VBooted it could be several reasons
                VioToUse = HardCodeVo & VioToUse.Substring(1) 'Use the first digit of the new code from the hardcoded value
            Else
                Dim DigitToUse As String
                ' Fallback first: DigitToUse starts at "1" and each non-empty level from 1 to 9
                ' overwrites it, so the highest non-empty level wins. The level matching
                ' VBootReason then overrides it when that level is non-empty. With only level 1 =
                ' "2" and level 3 = "4" set, reason 1 gives "2", reason 2 (an empty level) falls
                ' back to "4", and reason 12 also gives "4".
                DigitToUse = "1"
                If (HardCodeTL <> "") Then
                    DigitToUse = HardCodeTL
                End If
                If (HardCodeCP <> "") Then
                    DigitToUse = HardCodeCP
                End If
                If (HardCodeLC <> "") Then
                    DigitToUse = HardCodeLC
                End If
                If (HardCodeCU <> "") Then
                    DigitToUse = HardCodeCU
                End If
                If (HardCodeDB <> "") Then
                    DigitToUse = HardCodeDB
                End If
                If (HardCodeMD <> "") Then
                    DigitToUse = HardCodeMD
                End If
                If (HardCodeFF <> "") Then
                    DigitToUse = HardCodeFF
                End If
                If (HardCodeOV <> "") Then
                    DigitToUse = HardCodeOV
                End If
                If (HardCodeCC <> "") Then
                    DigitToUse = HardCodeCC
                End If
                If VBootReason = 1 And Not HardCodeTL = "" Then
                    DigitToUse = HardCodeTL
                End If
                If VBootReason = 2 And Not HardCodeCP = "" Then
                    DigitToUse = HardCodeCP
                End If
                If VBootReason = 3 And Not HardCodeLC = "" Then
                    DigitToUse = HardCodeLC
                End If
                If VBootReason = 4 And Not HardCodeCU = "" Then
                    DigitToUse = HardCodeCU
                End If
                If VBootReason = 5 And Not HardCodeDB = "" Then
                    DigitToUse = HardCodeDB
                End If
                If VBootReason = 6 And Not HardCodeMD = "" Then
                    DigitToUse = HardCodeMD
                End If
                If VBootReason = 7 And Not HardCodeFF = "" Then
                    DigitToUse = HardCodeFF
                End If
                If VBootReason = 8 And Not HardCodeOV = "" Then
                    DigitToUse = HardCodeOV
                End If
                If VBootReason = 9 And Not HardCodeCC = "" Then
                    DigitToUse = HardCodeCC
                End If
                VioToUse = DigitToUse & VioToUse.Substring(1) 'Use the first digit of the new code from the hardcoded value
            End If
            GoodBarc = True
        ElseIf GetCharVal(ClientName) = "NAPERVILLE" Then
            If VBootReason = 0 Then
                VioToUse = HardCodeVo & VioToUse.Substring(1)
                StoreCharVal(EvnorenVBootVal, "NO")
            End If
            If VBootReason >= 1 And VBootReason <= 9 Then
                VioToUse = HardCodeTL & VioToUse.Substring(1)
                StoreCharVal(EvnorenVBootVal, "YES")
            End If
            If VBootReason = 17 Then
                VioToUse = HardCodeCP & VioToUse.Substring(1)
                StoreCharVal(EvnorenVBootVal, "YES")
            End If
            GoodBarc = True
        ElseIf GetCharVal(ClientName) = "ELLENSBURG" And VioToUse.Substring(1, 1) = "2" And VioToUse.Substring(2, 1) = "8" Then
            If VBootReason = 0 Then
                VioToUse = HardCodeVo & VioToUse.Substring(1)
            End If
            If VBootReason = 1 Then
                'Make it a "2"
                VioToUse = HardCodeTL & VioToUse.Substring(1)
            End If

            If VBootReason >= 2 Then
                'Make it a "3"
                VioToUse = HardCodeCP & VioToUse.Substring(1)
            End If
            GoodBarc = True
        ElseIf GetCharVal(ClientName) = "JONESBORO" And VioToUse.Substring(1, 1) = "0" And VioToUse.Substring(2, 1) = "2" Then
            If VBootReason = 0 Then 'This is the flag from calling form when not sure why its being VBooted it could be several reasons
                VioToUse = HardCodeVo & VioToUse.Substring(1) 'Use the first digit of the new code from the hardcoded value
            End If
            If VBootReason >= 1 Then
                VioToUse = HardCodeTL & VioToUse.Substring(1) 'Use the first digit of the new code from the hardcoded value
            End If
            GoodBarc = True
        ElseIf GetCharVal(ClientName) = "FISHKILL" Then
            If VBootReason = 0 Then 'This is the flag from calling form when not sure why its being VBooted it could be several reasons
                If (VioToUse.Substring(1, 1) = "0" And VioToUse.Substring(2, 1) = "1") Or (VioToUse.Substring(1, 1) = "1" And VioToUse.Substring(2, 1) = "3") Or (VioToUse.Substring(1, 1) = "0" And VioToUse.Substring(2, 1) = "4") Or (VioToUse.Substring(1, 1) = "0" And VioToUse.Substring(2, 1) = "5") Then
                    VioToUse = HardCodeVo & VioToUse.Substring(1) 'Use the first digit of the new code from the hardcoded value
                End If
            End If
            If VBootReason = 1 Then
                VioToUse = HardCodeTL & VioToUse.Substring(1)
            End If
            If VBootReason = 2 Then
                VioToUse = HardCodeCP & VioToUse.Substring(1)
            End If
            If VBootReason >= 3 Then
                If (VioToUse.Substring(1, 1) = "0" And VioToUse.Substring(2, 1) = "1") Or (VioToUse.Substring(1, 1) = "1" And VioToUse.Substring(2, 1) = "3") Or (VioToUse.Substring(1, 1) = "0" And VioToUse.Substring(2, 1) = "4") Or (VioToUse.Substring(1, 1) = "0" And VioToUse.Substring(2, 1) = "5") Then
                    VioToUse = HardCodeLC & VioToUse.Substring(1)
                Else
                    VioToUse = HardCodeCP & VioToUse.Substring(1) 'Use the first digit of the new code from the hardcoded value
                End If

            End If
            GoodBarc = True
        ElseIf GetCharVal(ClientName) = "LAKEWOOD" Then
            If VioToUse.Substring(1, 1) = "1" And VioToUse.Substring(2, 1) = "3" Then
                VioToUse = HardCodeCU & VioToUse.Substring(1)
            ElseIf VioToUse.Substring(1, 1) = "1" And VioToUse.Substring(2, 1) = "4" Then
                VioToUse = HardCodeCU & VioToUse.Substring(1)
            ElseIf VioToUse.Substring(1, 1) = "0" And VioToUse.Substring(2, 1) = "6" Then
                VioToUse = HardCodeCU & VioToUse.Substring(1)
            Else
                If VBootReason = 0 Then 'This is the flag from calling form when not sure why its being VBooted it could be several reasons
                    'Use the first digit of the new code from the hardcoded value
                    VioToUse = HardCodeVo & VioToUse.Substring(1)
                End If
                If VBootReason = 1 Then
                    VioToUse = HardCodeTL & VioToUse.Substring(1)
                End If
                If VBootReason = 2 Then
                    VioToUse = HardCodeCP & VioToUse.Substring(1)
                End If
                If VBootReason = 3 Then
                    VioToUse = HardCodeLC & VioToUse.Substring(1)
                End If
                If VBootReason >= 4 Then
                    VioToUse = HardCodeCU & VioToUse.Substring(1)
                End If
            End If
            GoodBarc = True
        ElseIf GetCharVal(ClientName) = "KETCHUM" And VioToUse.Substring(1, 1) = "3" And VioToUse.Substring(2, 1) = "0" Then
            If VBootReason = 0 Then 'This is the flag from calling form when not sure why its being VBooted it could be several reasons
                VioToUse = HardCodeVo & VioToUse.Substring(1) 'Use the first digit of the new code from the hardcoded value
            End If
            If VBootReason = 1 Then
                VioToUse = HardCodeTL & VioToUse.Substring(1)
            End If
            If VBootReason >= 2 Then
                VioToUse = HardCodeCP & VioToUse.Substring(1)
            End If
            GoodBarc = True
        ElseIf GetCharVal(ClientName) = "ATLANTIC" Then
            If VBootReason >= 0 And VBootReason <= 2 Then
                VioToUse = HardCodeVo & VioToUse.Substring(1)
            End If
            If VBootReason = 3 Then
                VioToUse = HardCodeTL & VioToUse.Substring(1)
            End If
            If VBootReason = 4 Then
                VioToUse = HardCodeCP & VioToUse.Substring(1)
            End If
            If VBootReason = 5 Then
                VioToUse = HardCodeLC & VioToUse.Substring(1)
            End If
            If VBootReason = 6 Then
                VioToUse = HardCodeCU & VioToUse.Substring(1)
            End If
            If VBootReason >= 7 Then
                VioToUse = HardCodeDB & VioToUse.Substring(1)
            End If
            GoodBarc = True
        ElseIf GetCharVal(ClientName) = "BYUID" Then
            If VBootReason = 0 Then
                VioToUse = HardCodeVo & VioToUse.Substring(1)
            End If
            If VBootReason = 1 Then
                VioToUse = HardCodeTL & VioToUse.Substring(1)
            End If
            If VBootReason = 2 Then
                VioToUse = HardCodeCP & VioToUse.Substring(1)
            End If
            If VBootReason = 3 Then
                VioToUse = HardCodeLC & VioToUse.Substring(1)
            End If
            If VBootReason >= 4 Then
                VioToUse = HardCodeCU & VioToUse.Substring(1)
            End If
            GoodBarc = True
        ElseIf GetCharVal(ClientName) = "STEAMBOAT" And VioToUse.Substring(1, 1) = "0" And (VioToUse.Substring(2, 1) = "1" Or VioToUse.Substring(2, 1) = "2" Or VioToUse.Substring(2, 1) = "6" Or VioToUse.Substring(2, 1) = "7") Then
            If VBootReason = 0 Then
                VioToUse = HardCodeVo & VioToUse.Substring(1)
            End If
            If VBootReason = 1 Then
                VioToUse = HardCodeTL & VioToUse.Substring(1)
            End If
            If VBootReason = 2 Then
                VioToUse = HardCodeCP & VioToUse.Substring(1)
            End If
            If VBootReason = 3 Then
                VioToUse = HardCodeLC & VioToUse.Substring(1)
            End If
            If VBootReason >= 4 Then
                VioToUse = HardCodeCU & VioToUse.Substring(1)
            End If
            GoodBarc = True
        ElseIf GetCharVal(ClientName) = "LEXINGTON" And VioToUse.Substring(1, 1) = "0" And VioToUse.Substring(2, 1) = "1" Then
            If VBootReason = 0 Then
                VioToUse = HardCodeVo & VioToUse.Substring(1)
            End If
            If VBootReason = 1 Then
                VioToUse = HardCodeTL & VioToUse.Substring(1)
            End If
            If VBootReason = 2 Then
                VioToUse = HardCodeCP & VioToUse.Substring(1)
            End If
            If VBootReason = 3 Then
                VioToUse = HardCodeLC & VioToUse.Substring(1)
            End If
            If VBootReason >= 4 Then
                VioToUse = HardCodeCU & VioToUse.Substring(1)
            End If
            GoodBarc = True
        ElseIf GetCharVal(ClientName) = "LOUDON" And VioToUse.Substring(1, 1) = "0" And (VioToUse.Substring(2, 1) = "1" Or VioToUse.Substring(2, 1) = "2" Or VioToUse.Substring(2, 1) = "3" Or VioToUse.Substring(2, 1) = "4") Then
            If VBootReason = 0 Then
                VioToUse = HardCodeVo & VioToUse.Substring(1)
            End If
            If VBootReason >= 1 Then
                VioToUse = HardCodeTL & VioToUse.Substring(1)
            End If
            GoodBarc = True
        End If

        ' Looks up the rewritten code with its full length as the match width and refreshes the
        ' text box and labels. Setting TextBox2.Text also raises TextChanged, which repeats the
        ' lookup. If the code is missing, Label1 reads NOT FOUND and Button1_Click's second block
        ' is skipped.
        If GoodBarc = True Then
            'Local update of ViolateCode
            ViolateDesc = FindRecordLine(VioToUse, VioToUse.Length, "violate.a")
            If ViolateDesc.Length >= 16 Then
                TextBox2.Text = ViolateDesc.Substring(0, 3)
                Label1.Text = ViolateDesc.Substring(44, 25)
                Label2.Text = ViolateDesc.Substring(69, 25)
            Else
                Label1.Text = "NOT FOUND"
                Label2.Text = ""
            End If
        End If

    End Sub

    Private Sub Label1_ParentChanged(sender As System.Object, e As System.EventArgs) Handles Label1.ParentChanged

    End Sub
End Class
