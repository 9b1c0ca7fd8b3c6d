Option Explicit On
Imports System.Windows.Forms
Public Class FMonth


    Private Sub Me_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps ESC and Enter right-aligned with a 5-pixel margin as the width changes.
        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5
        ' Any rotation away from the default orientation hides the soft keyboard.
        If Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation <> Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0 Then SIPToggle.HideKeyboard()
        Me.Refresh()
    End Sub

    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, ByVal e As EventArgs) As Boolean
        ' Enter (13) submits the form like the Enter button. Returning True marks the key as
        ' handled, so the character never reaches the textbox.
        If KCode = Keys.Enter Then ' is this the Enter Key?
            TrapKey = True
            Button1_Click(sender, e) 'move to the next control
        Else
            TrapKey = False
        End If
    End Function

    Private Sub Textbox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)

    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Clearing the reference first means a new FSelFunc is always created and shown before
        ' this form is disposed.
        SelFuncForm = Nothing
        If SelFuncForm Is Nothing Then
            SelFuncForm = New FSelFunc()
            SelFuncForm.Show()
            Me.Dispose()
        End If
    End Sub


    Private Sub FMonth_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim MeterFlag As Integer

        If WorkingStorage.GetCharVal(LanguageType) = "SPANISH" Then
            Me.Label1.Text = "EL MES DE LA TABLILLA:"
        End If

        'Field009: LicensePlateMonth
        TextBox1.Select(2, 2)
        TextBox1.Focus()

        'Bypass further datainput for Plate?
        If WorkingStorage.GetCharVal(MonthFlagRequired) = "YES" And WorkingStorage.GetCharVal(PlateMonthFlagVal) = "0" Then
            ' When the bypass is on and field 53 is "0", the form hands over to the next workflow
            ' step during Load.
            ProgramFlow.GetNextForm("")
            Me.Dispose()
            Exit Sub
        End If

        ' Both spellings, with and without the trailing space, count as a missing plate. No month
        ' is entered, so field 9 is cleared and field 10 is set to "00" before the same branching
        ' as Enter.
        If WorkingStorage.GetCharVal(SavePlateVal) = "NOPLATE " Or WorkingStorage.GetCharVal(SavePlateVal) = "NOPLATE" Then
            WorkingStorage.StoreCharVal(PrintMonthVal, "") 'plate month
            WorkingStorage.StoreCharVal(SaveMonthVal, "00")
            'invoke PlateMonthMeter-Handler
            MeterFlag = 0
            'allow meter entry if screen is turned off AND 
            'the meter has been activated
            If WorkingStorage.GetCharVal(SecondTicketVal) = "YES" And _
               WorkingStorage.GetCharVal(MeterLastPrompt) = "YES" And _
               WorkingStorage.GetCharVal(MeterFlagVal) = "1" And MeterFlag = 0 Then
                MeterFlag = 1
                MeterForm = Nothing
                If MeterForm Is Nothing Then
                    MeterForm = New FMeter()
                    MeterForm.Show()
                    Me.Dispose()
                End If
            End If
            'branch to meter screen?
            If WorkingStorage.GetCharVal(MeterFlagVal) = "1" And MeterFlag = 0 And Not WorkingStorage.GetCharVal(MeterLastPrompt) = "YES" Then
                MeterFlag = 1
                MeterForm = Nothing
                If MeterForm Is Nothing Then
                    MeterForm = New FMeter()
                    MeterForm.Show()
                    Me.Dispose()
                End If
            End If
            'branch to chalk screen?
            If WorkingStorage.GetCharVal(ChalkFlagVal) = "1" And MeterFlag = 0 And Not WorkingStorage.GetCharVal(ChalkData) = "CHALKDATA" Then
                MeterFlag = 1
                ChalkForm = Nothing
                If ChalkForm Is Nothing Then
                    ChalkForm = New FChalk()
                    ChalkForm.Show()
                    Me.Dispose()
                End If
            End If
            'branch to sticker screen?
            If WorkingStorage.GetCharVal(StickerFlagVal) = "1" And MeterFlag = 0 Then
                MeterFlag = 1
                StickerForm = Nothing
                If StickerForm Is Nothing Then
                    StickerForm = New FSticker()
                    StickerForm.Show()
                    Me.Dispose()
                End If
            End If
            'we get here only if PlateMonthHandler needs to go to the next
            'available form in the program workflow
            If MeterFlag = 0 Then
                ProgramFlow.GetNextForm("")
                Me.Dispose()
            End If
        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim MeterFlag As Integer

        ' Val returns 0 for empty text, letters or zero, and month 0 is rejected. Val reads only
        ' the leading number, so "1x" counts as 1; with MaxLength 2, "-1" gives -1 and is rejected.
        If (Val(Me.TextBox1.Text) >= 1 And Val(Me.TextBox1.Text) <= 12) And Me.TextBox1.Text <> "" Then
            ' Field 9 keeps the month exactly as typed, without padding.
            WorkingStorage.StoreCharVal(PrintMonthVal, Me.TextBox1.Text)

            'refresh
            Button1.Visible = False
            Me.Refresh()

            'convert the month field to an appropriate numeric value
            'and place it in the storage fields.
            If Me.TextBox1.Text.Length = 1 Then
                ' Field 10 always holds two digits: "7" is stored as "07", while "12" and "07" are
                ' stored as typed.
                WorkingStorage.StoreCharVal(SaveMonthVal, "0" + Me.TextBox1.Text)
            Else
                WorkingStorage.StoreCharVal(SaveMonthVal, Me.TextBox1.Text)
            End If

            'invoke PlateMonthMeter-Handler
            MeterFlag = 0

            'branch to the year screen?
            If WorkingStorage.GetCharVal(ClientName) = "ARTECH" Then
                ' Setting MeterFlag to 1 makes every later branch that tests it skip. The order of
                ' these checks therefore decides which single screen opens.
                MeterFlag = 1
                YearForm = Nothing
                If YearForm Is Nothing Then
                    YearForm = New FPlateYear()
                    YearForm.Show()
                    Me.Dispose()
                End If
            End If

            If WorkingStorage.GetCharVal(YearMonthTogether) = "YES" And MeterFlag = 0 Then
                MeterFlag = 1
                ProgramFlow.GetNextForm("")
                Me.Dispose()
            End If

            'allow meter entry if screen is turned off AND 
            'the meter has been activated
            If WorkingStorage.GetCharVal(SecondTicketVal) = "YES" And _
               WorkingStorage.GetCharVal(MeterLastPrompt) = "YES" And _
               WorkingStorage.GetCharVal(MeterFlagVal) = "1" And MeterFlag = 0 Then
                MeterFlag = 1
                MeterForm = Nothing
                If MeterForm Is Nothing Then
                    MeterForm = New FMeter()
                    MeterForm.Show()
                    Me.Dispose()
                End If
            End If
            'branch to meter screen?
            If WorkingStorage.GetCharVal(MeterFlagVal) = "1" And MeterFlag = 0 And Not _
               WorkingStorage.GetCharVal(ExpandXMeter) = "XMETER" And Not WorkingStorage.GetCharVal(SpecialMeterFlag) = "YES" And Not WorkingStorage.GetCharVal(MeterLastPrompt) = "YES" Then 'Version 4.66
                ' The meter screen is skipped here when field 235 is "XMETER" or field 253 or 255
                ' is "YES". Those cases go to the chalk, sticker or next-form checks instead.
                MeterFlag = 1
                MeterForm = Nothing
                If MeterForm Is Nothing Then
                    MeterForm = New FMeter()
                    MeterForm.Show()
                    Me.Dispose()
                End If
            End If
            'branch to chalk screen?
            If WorkingStorage.GetCharVal(ChalkFlagVal) = "1" And MeterFlag = 0 And Not WorkingStorage.GetCharVal(ChalkData) = "CHALKDATA" Then
                MeterFlag = 1
                ChalkForm = Nothing
                If ChalkForm Is Nothing Then
                    ChalkForm = New FChalk()
                    ChalkForm.Show()
                    Me.Dispose()
                End If
            End If
            'branch to sticker screen?
            If WorkingStorage.GetCharVal(StickerFlagVal) = "1" And MeterFlag = 0 Then
                MeterFlag = 1
                StickerForm = Nothing
                If StickerForm Is Nothing Then
                    StickerForm = New FSticker()
                    StickerForm.Show()
                    Me.Dispose()
                End If
            End If
            'we get here only if PlateMonthHandler needs to go to the next
            'available form in the program workflow
            If MeterFlag = 0 Then
                ProgramFlow.GetNextForm("")
                Me.Dispose()
            End If
        Else
            MsgBox("Invalid Expiration Month")
            ' Selecting the bad entry lets the next keystrokes replace it.
            Me.TextBox1.SelectAll()
            Me.TextBox1.Focus()
        End If
    End Sub

End Class
