' Collects a meter number in TextBox2 and chooses the screen that follows. On load, the label and
' entry can be filled from values read through WorkingStorage, and the form can skip straight to
' the next form. Pressing Enter in TextBox2 or clicking Button1 stores the upper-cased entry and
' opens exactly one next screen. Button2 returns to the select-function form instead, and every
' path disposes this form after opening the next one.
Imports Microsoft.WindowsCE.Forms

Public Class FMeter
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        'Adjust position based on screen width and height
        'Set Button2 to right side of screen
        Button2.Left = Me.Width - Button2.Width - 5

        Button1.Left = Me.Width - Button1.Width - 5

        ' The on-screen keyboard is hidden whenever the screen is rotated away from the default
        ' orientation.
        If SystemSettings.ScreenOrientation <> ScreenOrientation.Angle0 Then
            SIPToggle.HideKeyboard()
        End If

        Me.Refresh()

    End Sub

    'Process keypress from keypad
    Private Function TrapKey(ByVal KCode As String, ByVal sender As System.Object, ByVal e As System.EventArgs) As Boolean
        ' Asc gives the character code, which is compared with Keys.Enter, so Enter counts as a
        ' submit.
        If KCode = Keys.Enter Then
            TrapKey = True

            ' Enter runs the same logic as clicking Button1, and returning True marks the keypress
            ' handled.
            Button1_Click(sender, e)
        Else
            TrapKey = False
        End If
    End Function

    'Handle keypress event from keypad
    Private Sub Textbox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub

    Private Sub FMeter_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If WorkingStorage.GetCharVal(LanguageType) = "SPANISH" Then
            Label3.Text = "PARQUÍMETRO:"
        End If

        TextBox2.Focus()
        ' This runs after the Spanish check, so a stored meter message overrides either label
        ' text.
        If WorkingStorage.GetCharVal(MeterNumberMessage) <> "" Then
            Label3.Text = WorkingStorage.GetCharVal(MeterNumberMessage)
        End If
        If WorkingStorage.GetCharVal(HBoxFlowVal) = "YES" Then
            TextBox2.Text = WorkingStorage.GetCharVal(HBoxMeterVal)
        End If

        ' All four stored conditions must hold for the prompt to be skipped.
        If WorkingStorage.GetCharVal(MeterLastPrompt) = "YES" And WorkingStorage.GetCharVal(SpecialMeterFlag) = "YES" And WorkingStorage.GetCharVal(MeterFlagVal) <> "1" And WorkingStorage.GetCharVal(MenuProgramVal) <> "METER" Then
            ProgramFlow.GetNextForm("")
            Dispose()
        End If


    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim NextFormOpened As Integer

        ' Button1 is hidden and the form redrawn before processing, so the button cannot be
        ' pressed again while the next screen opens.
        Button1.Visible = False
        Me.Refresh()

        WorkingStorage.StoreCharVal(PrintMeterVal, TextBox2.Text.ToUpper)
        If WorkingStorage.GetCharVal(MenuProgramVal) = "CHALK" Then
            'Request to implement chalking for "metered" vehicle
            If TextBox2.Text.ToUpper = "" Then
                WorkingStorage.StoreCharVal(SaveChalkMeterVal, "NA")
            Else
                WorkingStorage.StoreCharVal(SaveChalkMeterVal, TextBox2.Text.ToUpper)
            End If
            ProgramFlow.GetNextChalkingForm()
            Dispose()
        Else
            ' NextFormOpened lets only the first matching branch open a form, in this order: last
            ' prompt, chalk, sticker, default.
            NextFormOpened = 0
            'If customer has restricted bar code scanning after enter prompt, 
            'do not go to bar code screens
            If WorkingStorage.GetCharVal(MeterLastPrompt) = "YES" And WorkingStorage.GetCharVal(SecondTicketVal) <> "YES" Then
                NextFormOpened = 1
                ProgramFlow.GetNextForm("")
                Dispose()
            End If

            If WorkingStorage.GetCharVal(ChalkFlagVal) = "1" And NextFormOpened = 0 And WorkingStorage.GetCharVal(ChalkData) <> "CHALKDATA" Then
                NextFormOpened = 1

                ' Because the reference is cleared first, the check below always passes and a new
                ' FChalk is always created.
                starter.ChalkForm = Nothing
                If starter.ChalkForm Is Nothing Then
                    starter.ChalkForm = New FChalk
                    starter.ChalkForm.Show()
                End If
                Dispose()
            End If
            If WorkingStorage.GetCharVal(StickerFlagVal) = "1" And NextFormOpened = 0 Then
                NextFormOpened = 1
                starter.StickerForm = Nothing
                If starter.StickerForm Is Nothing Then
                    starter.StickerForm = New FSticker
                    starter.StickerForm.Show()
                    Dispose()
                End If
            End If

            ' If no earlier branch opened a screen, the general next form is used.
            If NextFormOpened = 0 Then
                ProgramFlow.GetNextForm("")
                Dispose()
            End If

        End If

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        'Sets Select Function form active
        starter.SelFuncForm = Nothing
        If starter.SelFuncForm Is Nothing Then
            starter.SelFuncForm = New FSelFunc
            starter.SelFuncForm.Show()
            Dispose()
        End If

    End Sub

 
End Class
