' Lets the user pick an honor box lot record from honorlot.a, by typing its code or stepping
' through the file, then shows the lot name and today's pass count. Continuing unpacks the
' fixed-width record into stored values and opens either the download form or the next rates form.
' HBoxMainDesc holds the current record line and NumberOfPasses its pass count. Load resets the
' stored amounts and picks the first record; ShowData and TextBox2_TextChanged refresh both
' fields. Button1 acts only when a record was found and fewer than 20 passes exist.
Imports Microsoft.WindowsCE.Forms
Public Class FHBoxMain
    ''' <summary>
    ''' Current record line from honorlot.a, read at fixed offsets; a line shorter than 16
    ''' characters counts as not found.
    ''' </summary>
    Dim HBoxMainDesc As String = ""
    ''' <summary>
    ''' Pass count from HowManyPasses; 20 or more is shown as "Different Day" and blocks continuing.
    ''' </summary>
    Dim NumberOfPasses As Integer = 0

    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps both buttons right-aligned 5 pixels from the edge when the form width changes.
        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5
        If SystemSettings.ScreenOrientation <> ScreenOrientation.Angle0 Then
            SIPToggle.HideKeyboard()
        End If
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Returns True to swallow the key. KCode arrives as a character code turned into a string and
    ''' is converted back for each comparison. For example, "a" (97) falls in 97 To 122 and is kept,
    ''' "A" (65) matches Keys.A To Keys.Z, and "-" (45) falls to Case Else and is dropped.
    ''' </summary>
    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, ByVal e As System.EventArgs) As Boolean
        'this is for Textbox2_KeyPress
        Select Case KCode
            Case Keys.Enter
                'this is the enter key
                TrapKey = True
                ' Enter acts the same as pressing Button1.
                Button1_Click(sender, e)

            Case Keys.D0 To Keys.D9, Keys.Back, Keys.Space, Keys.A To Keys.Z, 97 To 122
                'this is numbers - backspace - space - letters
                TrapKey = False
            Case Else
                'this kills everything else
                TrapKey = True

        End Select
    End Function

    ''' <summary>
    ''' Arrow keys step through the records. Any other key returns False, so KeyUp leaves it
    ''' unhandled.
    ''' </summary>
    Private Function TrapKey2(ByVal KCode As String, ByVal sender As Object, ByVal e As System.EventArgs) As Boolean
        'this is for Textbox2_KeyUp
        Select Case KCode
            Case Keys.Right
                'this is the right arrow key
                TrapKey2 = True
                BtnRight_Click(sender, e)

            Case Keys.Left
                'this is the left arrow key
                TrapKey2 = True
                BtnLeft_Click(sender, e)
            Case Else
                'this kills everything else
                TrapKey2 = False

        End Select
    End Function

    Private Sub Textbox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub

    Private Sub Textbox2_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyUp
        e.Handled = TrapKey2(e.KeyCode, sender, e)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Clearing the reference first means a new selection form is always made before this form
        ' disposes itself.
        SelFuncForm = Nothing
        If SelFuncForm Is Nothing Then
            SelFuncForm = New FSelFunc()
            SelFuncForm.Show()
            Dispose()
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' if the program is set to down load then goto downloadform

        If Label1.Text <> "NOT FOUND" And NumberOfPasses < 20 Then
            ' Padding to 96 keeps every Substring below in range for short lines. The last field,
            ' 90 plus 5, ends at index 94. The layout is code 0-4, lot name 5-24, one flag per
            ' period 25-40, spaces 41-44, then 9-character amounts and a 5-character early bird
            ' time.
            HBoxMainDesc = HBoxMainDesc.PadRight(96, CChar(" "))
            StoreCharVal(SaveHBoxCodeVal, HBoxMainDesc.Substring(0, 5))
            StoreCharVal(SaveHBoxLotVal, HBoxMainDesc.Substring(5, 20))
            StoreCharVal(SaveHBox20MinVal, HBoxMainDesc.Substring(25, 1))
            StoreCharVal(SaveHBox30MinVal, HBoxMainDesc.Substring(26, 1))
            StoreCharVal(SaveHBox40MinVal, HBoxMainDesc.Substring(27, 1))
            StoreCharVal(SaveHBox60MinVal, HBoxMainDesc.Substring(28, 1))
            StoreCharVal(SaveHBox80MinVal, HBoxMainDesc.Substring(29, 1))
            StoreCharVal(SaveHBox90MinVal, HBoxMainDesc.Substring(30, 1))
            StoreCharVal(SaveHBox100MinVal, HBoxMainDesc.Substring(31, 1))
            StoreCharVal(SaveHBox2HoursVal, HBoxMainDesc.Substring(32, 1))
            StoreCharVal(SaveHBox3HoursVal, HBoxMainDesc.Substring(33, 1))
            StoreCharVal(SaveHBox4HoursVal, HBoxMainDesc.Substring(34, 1))
            StoreCharVal(SaveHBox5HoursVal, HBoxMainDesc.Substring(35, 1))
            StoreCharVal(SaveHBox6HoursVal, HBoxMainDesc.Substring(36, 1))
            StoreCharVal(SaveHBox7HoursVal, HBoxMainDesc.Substring(37, 1))
            StoreCharVal(SaveHBox8HoursVal, HBoxMainDesc.Substring(38, 1))
            StoreCharVal(SaveHBox9HoursVal, HBoxMainDesc.Substring(39, 1))
            StoreCharVal(SaveHBoxDailyVal, HBoxMainDesc.Substring(40, 1))
            StoreCharVal(SaveHBoxSpacesVal, HBoxMainDesc.Substring(41, 4))
            ' When HBoxEnterRate is YES, the day, hour and half amounts are stored as 0.00 instead
            ' of the record's values.
            If GetCharVal(HBoxEnterRate) = "YES" Then
                StoreCharVal(SaveHBoxDayAmtVal, "0.00")
                StoreCharVal(SaveHBoxHourAmtVal, "0.00")
                StoreCharVal(SaveHBoxHalfAmtVal, "0.00")
            Else
                StoreCharVal(SaveHBoxDayAmtVal, HBoxMainDesc.Substring(45, 9))
                StoreCharVal(SaveHBoxHourAmtVal, HBoxMainDesc.Substring(54, 9))
                StoreCharVal(SaveHBoxHalfAmtVal, HBoxMainDesc.Substring(63, 9))
            End If
            StoreCharVal(SaveHBoxResrvAmtVal, HBoxMainDesc.Substring(72, 9))
            StoreCharVal(SaveHBoxEBirdAmtVal, HBoxMainDesc.Substring(81, 9))
            StoreCharVal(SaveHBoxEBirdTimeVal, HBoxMainDesc.Substring(90, 5))

            ' In wireless mode the pass number from TextBox1 goes to EditHonorBoxVal unchecked,
            ' and control moves to the download form.
            If GetCharVal(WirelessHonorboxVal) = "YES" Then
                Button1.Visible = False
                Me.Refresh()
                StoreLongVal(EditHonorBoxVal, CInt(Val(TextBox1.Text)))
                HBoxDownloadForm = Nothing
                If HBoxDownloadForm Is Nothing Then
                    HBoxDownloadForm = New FHBoxDownload()
                    HBoxDownloadForm.Show()
                    Dispose()
                End If
            Else
                ' TextBox1 is visible only after Button3 starts a pass edit. The number must be
                ' from 1 to NumberOfPasses: with 3 passes, 0 or 4 shows the message and 2 is
                ' stored.
                If TextBox1.Visible = True Then
                    If Val(TextBox1.Text) > NumberOfPasses Or Val(TextBox1.Text) <= 0 Then
                        MsgBox("Pass Number is too high or low. " & NumberOfPasses.ToString & " passes have been completed.")
                    Else
                        Button1.Visible = False
                        Me.Refresh()
                        StoreLongVal(EditHonorBoxVal, CInt(Val(TextBox1.Text)))
                        GetNextRatesForm()
                        Dispose()
                    End If
                Else
                    ' Without an edit, EditHonorBoxVal is left untouched here.
                    Button1.Visible = False
                    Me.Refresh()
                    GetNextRatesForm()
                    Dispose()
                End If
            End If
        Else
            ' A "NOT FOUND" lot does nothing. Only a count of 20 or more gives the message.
            If NumberOfPasses >= 20 Then
                Label2.Text = "Different Day"
                MsgBox("This chip has data from a different day on it.  Please unload the chip.")
            End If
        End If

    End Sub

    Private Sub FHBoxMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The pass count label is hidden in wireless mode.
        If GetCharVal(WirelessHonorboxVal) = "YES" Then
            Label2.Visible = False
        End If

        GetDateTime()
        StoreLongVal(CurrentRatesOrderVal, 17) ' default starts at beginning of ticket list
        ' Clears the amounts and shortcuts saved for the previous lot, so none carries into this
        ' selection.
        StoreCharVal(SaveHBox20MinAmtVal, "")
        StoreCharVal(SaveHBox40MinAmtVal, "")
        StoreCharVal(SaveHBox80MinAmtVal, "")
        StoreCharVal(SaveHBox90MinAmtVal, "")
        StoreCharVal(SaveHBox100MinAmtVal, "")
        StoreCharVal(SaveHBox2HoursAmtVal, "")
        StoreCharVal(SaveHBox3HoursAmtVal, "")
        StoreCharVal(SaveHBox4HoursAmtVal, "")
        StoreCharVal(SaveHBox5HoursAmtVal, "")
        StoreCharVal(SaveHBox6HoursAmtVal, "")
        StoreCharVal(SaveHBox7HoursAmtVal, "")
        StoreCharVal(SaveHBox8HoursAmtVal, "")
        StoreCharVal(SaveHBox9HoursAmtVal, "")
        StoreCharVal(SaveHBoxDayAmtVal, "")
        StoreCharVal(SaveHBoxHalfAmtVal, "")
        StoreCharVal(SaveHBoxHourAmtVal, "")
        StoreCharVal(SaveHBoxShortCut1Val, "")
        StoreCharVal(SaveHBoxShortCut2Val, "")
        StoreCharVal(SaveHBoxShortCut3Val, "")
        StoreCharVal(SaveHBoxShortCut4Val, "")
        StoreCharVal(HBoxFlowVal, "DONE")
        StoreLongVal(EditHonorBoxVal, 0)

        TextBox2.SelectAll()
        TextBox2.Focus()
        ' check to see if theres card data in there

        If GetCharVal(SaveHBoxCodeVal) = "" Then
            RecordPointer = 0 'this sets the start point back to the beginning
            HBoxMainDesc = ScrollUpThroughFile("\dordalia\honorlot.a")
            ShowData()
        Else
            ' If a lot code is already saved, the same record is found again by its first 5
            ' characters.
            HBoxMainDesc = FindRecordLine(GetCharVal(SaveHBoxCodeVal), 5, "honorlot.a")
            ShowData()
        End If
    End Sub
    Private Sub BtnRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRight.Click
        ' The right arrow and BtnRight call ScrollUpThroughFile; the left ones call
        ' ScrollDownThroughFile.
        HBoxMainDesc = ScrollUpThroughFile("\dordalia\honorlot.a")
        ShowData()
    End Sub
    Private Sub BtnLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLeft.Click
        HBoxMainDesc = ScrollDownThroughFile("\dordalia\honorlot.a")
        ShowData()
    End Sub
    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

        ' Empty text skips the lookup, so the label and current record stay as they were.
        If TextBox2.Text.Length > 0 Then
            ' Matching uses the typed length, so a partial code such as "AB" is compared with the
            ' first 2 characters of each line.
            HBoxMainDesc = FindRecordLine(TextBox2.Text.ToUpper, TextBox2.Text.Length, "honorlot.a")
            If HBoxMainDesc.Length >= 16 Then
                ' Mid is 1-based, so Mid(…, 6, 20) is the same lot name as Substring(5, 20).
                Label1.Text = Mid(HBoxMainDesc, 6, 20)
                ' The pass file path is built from the trimmed code and StampDateVal. ShowData
                ' instead stores that path in HonorFileNameVal and passes an empty name.
                NumberOfPasses = HowManyPasses("\dordalia\WHBox\" + Mid(HBoxMainDesc, 1, 5).Trim + "_" + GetCharVal(StampDateVal) + ".HON")
                Label2.Text = "Checks: " & NumberOfPasses.ToString

                If NumberOfPasses >= 20 Then
                    Label2.Text = "Different Day"
                End If
                ' And evaluates both sides. Button3 appears only for non-wireless lots that
                ' already have passes.
                If NumberOfPasses > 0 And GetCharVal(WirelessHonorboxVal) <> "YES" Then
                    Button3.Visible = True
                Else
                    Button3.Visible = False
                    ' Hiding TextBox1 cancels any pass edit, so Button1 then skips the pass number
                    ' check.
                    TextBox1.Visible = False
                End If
            Else
                Label1.Text = "NOT FOUND"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the record in HBoxMainDesc and refreshes the pass count. It is used after loading and
    ''' after each scroll.
    ''' </summary>
    Private Sub ShowData()
        If HBoxMainDesc.Length >= 16 Then
            Label1.Text = Mid(HBoxMainDesc, 6, 20)
            ' If this assignment changes the text, TextChanged looks the 5-character code up
            ' again.
            TextBox2.Text = HBoxMainDesc.Substring(0, 5)
            TextBox2.SelectAll()
            TextBox2.Focus()
            StoreCharVal(HonorFileNameVal, "\dordalia\WHBox\" + TextBox2.Text.Trim + "_" + GetCharVal(StampDateVal) + ".HON")
            NumberOfPasses = HowManyPasses("")
            Label2.Text = "Checks: " & NumberOfPasses.ToString
            If NumberOfPasses >= 20 Then
                Label2.Text = "Different Day"
            End If
            If NumberOfPasses > 0 And GetCharVal(WirelessHonorboxVal) <> "YES" Then
                Button3.Visible = True
            Else
                Button3.Visible = False
                TextBox1.Visible = False
            End If
        Else
            Label1.Text = "NOT FOUND"
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click

        ' Starts a pass edit. TextBox1 is prefilled with the current count, and Button1 then
        ' checks the typed number against that count.
        Button3.Visible = False
        Label2.Text = "Edit Pass Number: "
        TextBox1.Visible = True
        TextBox1.Text = NumberOfPasses
        TextBox1.SelectAll()
        TextBox1.Focus()

    End Sub

End Class
