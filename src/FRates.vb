''' <summary>
''' Collects one rate amount on a Windows CE screen, with the rate kind chosen by an index read from
''' WorkingStorage at load. Key presses in TextBox2 go through TrapKey, which shifts digits in from
''' the right like a till and keeps a six-character mask such as "  1.23". Confirming with Button1
''' or Enter pads the amount, stores it in the WorkingStorage slot for that rate kind, writes a
''' record line to a .RTE file through IOHonorFile and can save the amount as a shortcut before
''' ProgramFlow opens the next rates form. Button2 returns to the main form and Button3 clears the
''' entry.
''' </summary>
Public Class FRates
    ''' <summary>
    ''' Rate kind index, 1 to 16, read once at load. The label in FRates_Load and the storage slot
    ''' and record tag in Button1_Click are all chosen by it, so the two Select Case blocks must
    ''' stay in step.
    ''' </summary>
    Dim CurrentRateCheck As Integer = 0
    Dim TextLength As Integer = 0

    ''' <summary>
    ''' Keeps both buttons right-aligned 5 pixels from the form edge after any resize, and hides the
    ''' soft keyboard whenever the screen is turned away from its Angle0 orientation.
    ''' </summary>
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5
        If Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation <> Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0 Then
            SIPToggle.HideKeyboard()
        End If
        Me.Refresh()
    End Sub

    Private Sub FRates_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Empty mask: three dollar places, the decimal point and two cent places. TrapKey tests
        ' these exact positions, so the layout must not change.
        TextBox2.Text = "   .  "
        CurrentRateCheck = WorkingStorage.GetLongVal(CurrentRatesOrderVal) ' use the current rates screen to enter a new rates screen
        ' Any index outside 1 to 16 shows the warning label, and Button1_Click then stores no
        ' amount for it.
        Select Case CurrentRateCheck
            Case 1
                Label3.Text = "20 MINUTE RATE:"
            Case 2
                Label3.Text = "30 MINUTE RATE:"
            Case 3
                Label3.Text = "40 MINUTE RATE:"
            Case 4
                Label3.Text = "HOURLY RATE:"
            Case 5
                Label3.Text = "80 MINUTE RATE:"
            Case 6
                Label3.Text = "90 MINUTE RATE:"
            Case 7
                Label3.Text = "100 MINUTE RATE:"
            Case 8
                Label3.Text = "2 HOUR RATE:"
            Case 9
                Label3.Text = "3 HOUR RATE:"
            Case 10
                Label3.Text = "4 HOUR RATE:"
            Case 11
                Label3.Text = "5 HOUR RATE:"
            Case 12
                Label3.Text = "6 HOUR RATE:"
            Case 13
                Label3.Text = "7 HOUR RATE:"
            Case 14
                Label3.Text = "8 HOUR RATE:"
            Case 15
                Label3.Text = "9 HOUR RATE:"
            Case 16
                Label3.Text = "ALL DAY RATE:"
            Case Else
                Label3.Text = "SOMETHING WRONG"
        End Select
        ' The shortcut checkbox is offered only if at least one of the four shortcut slots is
        ' empty. Button1_Click repeats the same first-empty search to pick the slot.
        If WorkingStorage.GetCharVal(SaveHBoxShortCut1Val) = "" Then
            CheckBox1.Visible = True
        ElseIf WorkingStorage.GetCharVal(SaveHBoxShortCut2Val) = "" Then
            CheckBox1.Visible = True
        ElseIf WorkingStorage.GetCharVal(SaveHBoxShortCut3Val) = "" Then
            CheckBox1.Visible = True
        ElseIf WorkingStorage.GetCharVal(SaveHBoxShortCut4Val) = "" Then
            CheckBox1.Visible = True
        End If
        TextBox2.SelectAll()
        TextBox2.Focus()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim ms As Integer = 0
        Dim ps As String = 0
        Dim r As String = ""
        ' Pads to at least five characters: "  1.25" becomes "01.25" and "   . 5" becomes "00.05",
        ' while "123.45" stays six characters long.
        ps = TextBox2.Text.Trim.Replace(" ", "0").PadLeft(5, "0")
        ' Val skips spaces, so the empty mask "   .  " reads as 0 and is rejected with a message
        ' instead of being saved.
        If Val(TextBox2.Text) > 0 Then
            ' Hiding the button and repainting before the storage and file work takes it off the
            ' screen at once.
            Button1.Visible = False
            Me.Refresh()
            Select Case CurrentRateCheck
                Case 1
                    WorkingStorage.StoreCharVal(SaveHBox20MinAmtVal, ps)
                    r = "20MN"
                Case 2
                    WorkingStorage.StoreCharVal(SaveHBoxHalfAmtVal, ps)
                    r = "30MN"
                Case 3
                    WorkingStorage.StoreCharVal(SaveHBox40MinAmtVal, ps)
                    r = "40MN"
                Case 4
                    WorkingStorage.StoreCharVal(SaveHBoxHourAmtVal, ps)
                    r = "HOUR"
                Case 5
                    WorkingStorage.StoreCharVal(SaveHBox80MinAmtVal, ps)
                    r = "80MN"
                Case 6
                    WorkingStorage.StoreCharVal(SaveHBox90MinAmtVal, ps)
                    r = "90MN"
                Case 7
                    WorkingStorage.StoreCharVal(SaveHBox100MinAmtVal, ps)
                    r = "100M"
                Case 8
                    WorkingStorage.StoreCharVal(SaveHBox2HoursAmtVal, ps)
                    r = "2 HR"
                Case 9
                    WorkingStorage.StoreCharVal(SaveHBox3HoursAmtVal, ps)
                    r = "3 HR"
                Case 10
                    WorkingStorage.StoreCharVal(SaveHBox4HoursAmtVal, ps)
                    r = "4 HR"
                Case 11
                    WorkingStorage.StoreCharVal(SaveHBox5HoursAmtVal, ps)
                    r = "5 HR"
                Case 12
                    WorkingStorage.StoreCharVal(SaveHBox6HoursAmtVal, ps)
                    r = "6 HR"
                Case 13
                    WorkingStorage.StoreCharVal(SaveHBox7HoursAmtVal, ps)
                    r = "7 HR"
                Case 14
                    WorkingStorage.StoreCharVal(SaveHBox8HoursAmtVal, ps)
                    r = "8 HR"
                Case 15
                    WorkingStorage.StoreCharVal(SaveHBox9HoursAmtVal, ps)
                    r = "9 HR"
                Case 16
                    WorkingStorage.StoreCharVal(SaveHBoxDayAmtVal, ps)
                    r = "DAY "
            End Select
            ' The record line is the rate tag plus the box code, padded with spaces to 9
            ' characters, then print date, a dash, print time, four spaces and the padded amount.
            ' For example, tag HOUR with amount "01.23" ends in "    01.23". If tag plus code is
            ' already longer than 9, PadRight leaves it as it is. With an index outside 1 to 16
            ' the tag is empty and the line starts with the code.
            r += WorkingStorage.GetCharVal(SaveHBoxCodeVal)
            r = r.PadRight(9, " ")
            r += WorkingStorage.GetCharVal(PrintDateVal)
            r += "-"
            r += WorkingStorage.GetCharVal(PrintTimeVal)
            r += "    "
            r += ps
            ' The file name is built from the box code and the stamp date, so every rate confirmed
            ' for that code and stamp date is passed to the same file name.
            IOHonorFile.SaveToFile("\dordalia\WHBox\" + WorkingStorage.GetCharVal(SaveHBoxCodeVal) + "_" + WorkingStorage.GetCharVal(StampDateVal) + ".RTE", r)
            ' Checking Visible means a ticked box counts only when load found a free slot. The
            ' first empty slot of the four takes the amount, and a filled slot is never
            ' overwritten.
            If CheckBox1.Visible And CheckBox1.Checked Then
                If WorkingStorage.GetCharVal(SaveHBoxShortCut1Val) = "" Then
                    WorkingStorage.StoreCharVal(SaveHBoxShortCut1Val, ps)
                ElseIf WorkingStorage.GetCharVal(SaveHBoxShortCut2Val) = "" Then
                    WorkingStorage.StoreCharVal(SaveHBoxShortCut2Val, ps)
                ElseIf WorkingStorage.GetCharVal(SaveHBoxShortCut3Val) = "" Then
                    WorkingStorage.StoreCharVal(SaveHBoxShortCut3Val, ps)
                ElseIf WorkingStorage.GetCharVal(SaveHBoxShortCut4Val) = "" Then
                    WorkingStorage.StoreCharVal(SaveHBoxShortCut4Val, ps)
                End If
            End If
            ' The next form is requested before this one is disposed, and Exit Sub ends the
            ' handler straight after disposal.
            ProgramFlow.GetNextRatesForm()
            Me.Dispose()
            Exit Sub
        Else
            Label1.Text = "Must be more than $0.00"
            TextBox2.Focus()
            Exit Sub
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Drops any existing main form reference, so a fresh FHBoxMain is built and shown before
        ' this form is disposed.
        starter.HBoxMainForm = Nothing
        If starter.HBoxMainForm Is Nothing Then
            starter.HBoxMainForm = New FHBoxMain
            starter.HBoxMainForm.Show()
            Me.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Handles one key code. A digit shifts the entry left by one place and appends the new digit
    ''' at the cents end, backspace clears the whole entry, and Enter submits through Button1_Click.
    ''' Every path returns True, so the TextBox never inserts a character itself and all other keys
    ''' are swallowed.
    ''' </summary>
    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, ByVal e As System.EventArgs) As Boolean
        If KCode >= 48 And KCode <= 57 Then
            ' Each branch finds the leftmost free place. Typing 1, 2, 3, 4, 5 gives "   . 1", "
            ' .12", "  1.23", " 12.34" and "123.45". Once position 1 is filled no branch matches,
            ' so a sixth digit is ignored and 999.99 is the largest amount.
            If Mid(TextBox2.Text, 6, 1) = " " Then
                TextBox2.Text = Mid(TextBox2.Text, 1, 5) + Chr(KCode)
                ' Label2 mirrors the mask as a dollar amount, filling the empty places with zeros.
                Label2.Text = "$  0.0" + Chr(KCode)
                Label1.Text = ""
            ElseIf Mid(TextBox2.Text, 5, 1) = " " Then
                TextBox2.Text = Mid(TextBox2.Text, 1, 4) + Mid(TextBox2.Text, 6, 1) + Chr(KCode)
                Label2.Text = "$  0." + Mid(TextBox2.Text, 5, 2)
            ElseIf Mid(TextBox2.Text, 3, 1) = " " Then
                TextBox2.Text = Mid(TextBox2.Text, 1, 2) + Mid(TextBox2.Text, 5, 1) + "." + Mid(TextBox2.Text, 6, 1) + Chr(KCode)
                Label2.Text = "$  " + TextBox2.Text.Trim
            ElseIf Mid(TextBox2.Text, 2, 1) = " " Then
                TextBox2.Text = Mid(TextBox2.Text, 1, 1) + Mid(TextBox2.Text, 3, 1) + Mid(TextBox2.Text, 5, 1) + "." + Mid(TextBox2.Text, 6, 1) + Chr(KCode)
                Label2.Text = "$ " + TextBox2.Text.Trim
            ElseIf Mid(TextBox2.Text, 1, 1) = " " Then
                TextBox2.Text = Mid(TextBox2.Text, 2, 1) + Mid(TextBox2.Text, 3, 1) + Mid(TextBox2.Text, 5, 1) + "." + Mid(TextBox2.Text, 6, 1) + Chr(KCode)
                Label2.Text = "$" + TextBox2.Text.Trim
            End If
            Return True
        ElseIf KCode = 8 Then 'Back Space key code
            TextBox2.Text = "   .  "
            Label1.Text = ""
            Label2.Text = "$  0.00"
            TextBox2.Focus()
            Return True
        End If

        If KCode = 13 Then ' Cr code
            Button1_Click(sender, e)
            Return True
        End If
        Return True
    End Function

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        ' Asc turns the typed character into the code TrapKey tests. Setting Handled from its
        ' result stops the TextBox's own editing.
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Same reset as the backspace branch in TrapKey, so keep both in step if the mask changes.
        TextBox2.Text = "   .  "
        Label1.Text = ""
        Label2.Text = "$  0.00"
        TextBox2.Focus()
    End Sub
End Class
