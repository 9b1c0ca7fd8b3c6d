' Shows the result of a boot-list lookup for a plate or permit and then moves the user on to the
' next form. On load it builds the plate text from stored values, with labels chosen by menu
' program and language. For ">PLATE CLEAR<" it saves a check file, plays one sound and starts
' Timer1. For any other reason it saves a hit file and starts Timer2, which sounds five times and
' then shows Button1. Enter and Button1 share one handler, which may step through further list
' occurrences before leaving. Button2 stops both timers and returns to FSelFunc.
Imports PlaySounds
Imports Microsoft.WindowsCE.Forms
Public Class FDetails
    ''' <summary>
    ''' Display form of PrintBootListPlateVal, reshaped in FDetails_Load according to the program
    ''' and its second character.
    ''' </summary>
    Dim PlateTwoEnd As String = ""
    Dim PrintBoot As String = ""
    ''' <summary>
    ''' Occurrence index passed to GetBootList; it starts at 2 and goes back to 2 whenever the
    ''' occurrence walk ends.
    ''' </summary>
    Dim BootOccurrence As Int32 = 2
    ''' <summary>
    ''' Counts Timer2 sounds; FDetails_Load sets it to 0 so each showing gets the full five sounds.
    ''' </summary>
    Dim Beeps As Integer = 1

    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps both buttons right-aligned, 5 pixels from the edge, whatever the new width.
        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5

        ' In any orientation other than Angle0 the soft keyboard is hidden, so it does not cover
        ' the form.
        If SystemSettings.ScreenOrientation <> ScreenOrientation.Angle0 Then
            SIPToggle.HideKeyboard()
        End If

        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Returns True only for Enter, so the key press is marked handled. Enter acts as Button1 only
    ''' while Button1 is visible, which Timer2 sets after its sounds.
    ''' </summary>
    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, ByVal e As System.EventArgs) As Boolean
        If KCode = Keys.Enter Then
            TrapKey = True
            If Button1.Visible = True Then
                Call Button1_Click(sender, e)
            End If
        Else
            TrapKey = False
        End If
    End Function
    Private Sub Textbox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' The timers are not disposed with the form, so they are stopped before it goes.
        Timer1.Enabled = False
        Timer2.Enabled = False
        ' Clearing the reference first makes the check below always pass, so a fresh FSelFunc is
        ' shown each time before this form is disposed.
        starter.SelFuncForm = Nothing
        If starter.SelFuncForm Is Nothing Then
            starter.SelFuncForm = New FSelFunc
            starter.SelFuncForm.Show()
            Me.Dispose()
        End If
    End Sub
    Private Sub FDetails_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If WorkingStorage.GetCharVal(LanguageType) = "SPANISH" Then
            SecondLabel.Text = "RAZÓN:"
        End If
        Beeps = 0
        PlateTwoEnd = WorkingStorage.GetCharVal(PrintBootListPlateVal)
        If WorkingStorage.GetCharVal(MenuProgramVal) = "PERMPLAT" Then
            PlateLabel.Text = "Permit:"
            ReasonLabel.Text = WorkingStorage.GetCharVal(PrintPermitVal)
        End If
        If WorkingStorage.GetCharVal(MenuProgramVal) = "PLATPERM" Then
            If WorkingStorage.GetCharVal(LanguageType) = "SPANISH" Then
                PlateLabel.Text = "TABILLA:"
            Else
                PlateLabel.Text = "Plate:"
            End If
            ReasonLabel.Text = WorkingStorage.GetCharVal(PrintPermitVal)
        End If
        If WorkingStorage.GetCharVal(MenuProgramVal) = "VIRTPERM" Then
            If WorkingStorage.GetCharVal(PrintBootListReasonVal) = "ISSUE TICKET NOW" Then
                PlateLabel.Text = "NOT ON FILE:"
            Else
                PlateLabel.Text = "PERMIT:"
                ReasonLabel.Text = "IN LOT:"
                ThirdLabel.Text = WorkingStorage.GetCharVal(VirtPermDOWVal)
                ' Drops the first character, so "1234567" shows as "234567".
                PlateTwoEnd = Mid(PlateTwoEnd, 2)
            End If
        ElseIf Mid(PlateTwoEnd, 2, 1) = "X" Then
            PlateLabel.Text = "Permit Number:"
            PlateTwoEnd = Mid(PlateTwoEnd, 3)
        Else
            ' Otherwise it shows characters 2–3, two spaces, then the rest from character 4:
            ' "1CA7ABC123" becomes "CA  7ABC123".
            PlateTwoEnd = Mid(PlateTwoEnd, 2, 2) & "  " & Mid(PlateTwoEnd, 4)
        End If

        PlateLabel.Text = PlateLabel.Text & " " & PlateTwoEnd
        ' Overwrites any ReasonLabel text set above, so the branches' own reason text never stays
        ' on screen.
        ReasonLabel.Text = WorkingStorage.GetCharVal(PrintBootListReasonVal)
        ' This case does not exit, so the hit file is also saved and Timer2 also starts below,
        ' alongside Timer1.
        If (WorkingStorage.GetCharVal(PrintBootListReasonVal) = ">PERMIT CLEAR<") Then
            Dim shortBeep As New PlaySounds.Sound("windows\alarm2.wav")
            shortBeep.Play()
            Timer1.Enabled = True
        End If
        If (WorkingStorage.GetCharVal(PrintBootListReasonVal) = ">PLATE CLEAR<") Then
            ' Exit Sub here keeps the plate-clear path from also saving a hit file and starting
            ' Timer2.
            SaveTicket.SaveChecFile()
            Dim shortBeep As New PlaySounds.Sound("windows\alarm2.wav")
            shortBeep.Play()
            Timer1.Enabled = True
            Exit Sub
        End If
        SaveTicket.SaveHittFile()
        Timer2.Enabled = True
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If WorkingStorage.GetCharVal(MultipleBootOccurance) = "YES" Then
            If WorkingStorage.GetCharVal(MenuProgramVal) = "TICKET" Then
                ' For TICKET the lookup key is "|" followed by the saved state and the saved
                ' plate, not the stored list value.
                PrintBoot = "|" + WorkingStorage.GetCharVal(SaveStateVal) + WorkingStorage.GetCharVal(SavePlateVal)
            Else
                PrintBoot = WorkingStorage.GetCharVal(PrintBootListPlateVal)
            End If
            ' While GetBootList reports a hit and BootOccurrence is at most 10, each Enter moves BootOccurrence on and the
            ' form stays, so BootOccurrence runs from 2 to 11. Any other result resets BootOccurrence to 2 and leaves the
            ' form.
            If BootRoutines.GetBootList(PrintBoot, 1, BootOccurrence) = 1 And BootOccurrence <= 10 Then
                BootOccurrence = BootOccurrence + 1
            Else
                BootOccurrence = 2
                ' Of the programs named below, only TICKET and CHALK leave this form. PERMIT,
                ' VIRTPERM, PERMPLAT and PLATPERM do nothing, so the form stays open, and any
                ' unnamed program opens a new FState.
                If WorkingStorage.GetCharVal(MenuProgramVal) = "TICKET" Then
                    ' Hiding Button1 also stops TrapKey from re-entering this handler on another
                    ' Enter while the next form is built.
                    Button1.Visible = False
                    Me.Refresh()
                    ProgramFlow.GetNextForm("")
                    Me.Dispose()
                ElseIf WorkingStorage.GetCharVal(MenuProgramVal) = "CHALK" Then
                    Button1.Visible = False
                    Me.Refresh()
                    ProgramFlow.GetNextChalkingForm()
                    Me.Dispose()
                ElseIf WorkingStorage.GetCharVal(MenuProgramVal) = "PERMIT" Then

                ElseIf WorkingStorage.GetCharVal(MenuProgramVal) = "VIRTPERM" Then

                ElseIf WorkingStorage.GetCharVal(MenuProgramVal) = "PERMPLAT" _
                Or WorkingStorage.GetCharVal(MenuProgramVal) = "PLATPERM" Then

                Else
                    Button1.Visible = False
                    Me.Refresh()
                    starter.StateForm = Nothing
                    If starter.StateForm Is Nothing Then
                        starter.StateForm = New FState
                        starter.StateForm.Show()
                        Me.Dispose()
                    End If
                End If
            End If
        ElseIf WorkingStorage.GetCharVal(MenuProgramVal) = "TICKET" Then
            Button1.Visible = False
            Me.Refresh()
            ProgramFlow.GetNextForm("")
            Me.Dispose()
        ElseIf WorkingStorage.GetCharVal(MenuProgramVal) = "CHALK" Then
            Button1.Visible = False
            Me.Refresh()
            ProgramFlow.GetNextChalkingForm()
            Me.Dispose()
        ElseIf WorkingStorage.GetCharVal(MenuProgramVal) = "PERMIT" Then

        ElseIf WorkingStorage.GetCharVal(MenuProgramVal) = "VIRTPERM" Then

        ElseIf WorkingStorage.GetCharVal(MenuProgramVal) = "PERMPLAT" _
        Or WorkingStorage.GetCharVal(MenuProgramVal) = "PLATPERM" Then

        Else
            Button1.Visible = False
            Me.Refresh()
            starter.StateForm = Nothing
            If starter.StateForm Is Nothing Then
                starter.StateForm = New FState
                starter.StateForm.Show()
                Me.Dispose()
            End If
        End If
    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' One-shot: the timer is disabled at once so the tick runs only once per load.
        Timer1.Enabled = False
        ' Permit clear takes no action on the tick, so the form stays open.
        If ReasonLabel.Text = ">PERMIT CLEAR<" Then
        End If
        ' Compares the label text, which FDetails_Load set from PrintBootListReasonVal.
        If ReasonLabel.Text = ">PLATE CLEAR<" Then
            starter.StateForm = Nothing
            If starter.StateForm Is Nothing Then
                starter.StateForm = New FState
                starter.StateForm.Show()
                Me.Dispose()
            End If
        End If
    End Sub
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        ' With Beeps starting at 0, ticks 1–5 each play a sound. The sixth tick stops the timer
        ' and shows Button1, which also enables Enter.
        If Beeps < 5 Then
            Dim shortBeep As New PlaySounds.Sound("windows\alarm1.wav")
            shortBeep.Play()
            Beeps = Beeps + 1
        Else
            Timer2.Enabled = False
            Button1.Visible = True
        End If
    End Sub
End Class
