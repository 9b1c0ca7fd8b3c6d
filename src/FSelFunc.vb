''' <summary>
''' Main menu. Lists \dordalia\MENU.A: the menu code in columns 0-7 and the description from
''' column 8. Enter stores the code in 79 and 81 and the description in 80, then runs the code.
''' </summary>
Public Class FSelFunc

    ''' <summary>
    ''' The MENU.A lines in ListBox1's order, so the selected index gives the line back.
    ''' </summary>
    Dim MenuLines As New List(Of String)

    ''' <summary>
    ''' Keeps both buttons 5 pixels in from the right edge and the list 7 pixels narrower than the
    ''' form. For example, a 240-pixel form with a 60-pixel button puts that button at Left 175.
    ''' </summary>
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5
        ListBox1.Width = Me.Width - 7
        If Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation <> _
            Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0 Then
            SIPToggle.HideKeyboard()
        End If
        Refresh()
    End Sub

    ''' <summary>
    ''' KCode is the character code as a string, and Select Case compares it with Keys.Enter (13).
    ''' Enter runs Button1_Click and returns True so the list never sees it. Every other key returns
    ''' False and goes to the list unchanged.
    ''' </summary>
    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, ByVal e As EventArgs) As Boolean
        Select Case KCode
            Case Keys.Enter
                TrapKey = True
                Button1_Click(sender, e)
            Case Else
                TrapKey = False
        End Select
    End Function

    Private Sub ListBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ListBox1.KeyPress
        ' Asc turns the typed character into its code, so Enter arrives as 13.
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub

    Private Sub FSelFunc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' A ticket that got past the printer screen and was never saved is voided here.
        If TicketVoidFlag = 1 Then
            VoidTheTicket()
            ' A form cannot dispose itself while it loads, so the timer opens FLineCount.
            If GetCharVal(LineCountFlag) = "LINECOUNT" Then
                ' This is only reached when a ticket was voided, so the line-count screen follows
                ' a void.
                Timer1.Enabled = True
            End If
        End If

        If GetCharVal(LanguageType) = "SPANISH" Then
            Label3.Text = "SELECCIONE FUNCIÓN:"
        End If

        Dim MenuLine As String
        ' If MENU.A is missing, the list stays empty, SelectedIndex stays -1 and Enter does
        ' nothing.
        If File.Exists("\dordalia\MENU.A") = True Then
            Using SR As New StreamReader("\dordalia\MENU.A")
                Do
                    ' At the end of the file ReadLine returns Nothing. The If below skips it, and
                    ' the loop test then stops.
                    MenuLine = SR.ReadLine
                    ' Blank lines are skipped.
                    If Not MenuLine = Nothing Then
                        ' Padding to 8 lets a line shorter than the code column survive
                        ' Substring(8). For example, "COUNT" becomes "COUNT   " and shows as an
                        ' empty entry instead of throwing.
                        MenuLine = MenuLine.PadRight(8)
                        ' The padded line is kept whole so Button1_Click can slice the code and
                        ' description back out by index.
                        MenuLines.Add(MenuLine)
                        ListBox1.Items.Add(MenuLine.Substring(8).Trim)
                    End If
                Loop Until MenuLine Is Nothing
                SR.Close()
            End Using
        End If
        If ListBox1.Items.Count > 0 Then
            ' Preselecting the first entry lets Enter work at once without a tap.
            ListBox1.SelectedIndex = 0
        End If
        ListBox1.Focus()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Turned off first so FLineCount is opened only once.
        Timer1.Enabled = False
        LineCountForm = Nothing
        If LineCountForm Is Nothing Then
            LineCountForm = New FLineCount
            LineCountForm.Show()
            Me.Dispose()
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' ESC logs the officer off.
        PasswordForm = Nothing
        If PasswordForm Is Nothing Then
            PasswordForm = New FPassword
            PasswordForm.Show()
            Me.Dispose()
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' With nothing selected, nothing is stored and the screen stays as it is.
        If ListBox1.SelectedIndex < 0 Then
            Exit Sub
        End If
        ' Hidden and repainted so it cannot be tapped again while the next screen is built.
        Button1.Visible = False
        Refresh()

        ' For example, the line "COUNT   Ticket Count" gives the code "COUNT" and the description
        ' "Ticket Count".
        Dim MenuCode As String = MenuLines(ListBox1.SelectedIndex).Substring(0, 8).Trim
        StoreCharVal(MenuCodeVal, MenuCode)
        StoreCharVal(MenuDescriptionVal, MenuLines(ListBox1.SelectedIndex).Substring(8).Trim)
        ' The code is also stored as the program slot, which FRefresh checks for "REFRESH" and the
        ' reprint cases overwrite with "REPRINT".
        StoreCharVal(MenuProgramVal, MenuCode)

        ' Codes are matched whole: COUNT is not COUNTD, TIME is not TIMEN.
        Select Case MenuCode
            ' Ticket issuance starts from cleared variables and a fresh clock reading. The start
            ' time is stamped in the printed form (am/pm when the flag is YES) and in the saved
            ' form. The second-ticket slot is emptied, the order index is reset, and printing is
            ' set to begin at *START.
            Case TicketIssuanceMenu
                ClearAllVariables()
                GetDateTime()
                If GetCharVal(PrintAmPmFlag) = "YES" Then
                    StoreCharVal(PrintTimeStartVal, GetCharVal(PrintAmPmTimeVal))
                Else
                    StoreCharVal(PrintTimeStartVal, GetCharVal(PrintTimeVal))
                End If
                StoreCharVal(SaveTimeStartVal, GetCharVal(SaveTimeVal))
                StoreCharVal(SecondTicketVal, "")
                StoreLongVal(CurrentTicOrderVal, 0)
                StoreCharVal(PreviousPrintVal, "*START")
                ' True means the book is used up.
                If GetNextCitationNumber(0) = True Then
                    MsgBox("No Citations Left")
                    ' The menu stays up after this, and Enter is shown again at the end.
                    AutoCitationMaintenance()
                Else
                    PrinterOnForm = Nothing
                    If PrinterOnForm Is Nothing Then
                        PrinterOnForm = New FPrinterOn
                        PrinterOnForm.Show()
                        Me.Dispose()
                        ' Exit Sub after Dispose keeps the closing lines from touching this
                        ' disposed form's controls.
                        Exit Sub
                    End If
                End If
            Case ChalkMenu
                ' The order index is reset so the chalking screens start from the first one.
                StoreLongVal(CurrentChaOrderVal, 0)
                GetNextChalkingForm()
                Me.Dispose()
                Exit Sub
            Case ParkingIOUMenu
                ' Mirrors ticket issuance: start times are stamped the same way, but only the IOU
                ' variables and IOU order index are reset.
                ClearIOUVariables()
                GetDateTime()
                If GetCharVal(PrintAmPmFlag) = "YES" Then
                    StoreCharVal(PrintTimeStartVal, GetCharVal(PrintAmPmTimeVal))
                Else
                    StoreCharVal(PrintTimeStartVal, GetCharVal(PrintTimeVal))
                End If
                StoreCharVal(SaveTimeStartVal, GetCharVal(SaveTimeVal))
                StoreLongVal(CurrentIOUOrderVal, 0)
                GetNextIOUForm()
                Me.Dispose()
                Exit Sub
            Case BootLookupMenu
                StateForm = Nothing
                If StateForm Is Nothing Then
                    StateForm = New FState
                    StateForm.Show()
                    Me.Dispose()
                    Exit Sub
                End If
            ' All three codes share the permit screen. The order index is reset as for tickets.
            Case PermitLookupMenu, PlatPermMenu, PermPlatMenu
                StoreLongVal(CurrentTicOrderVal, 0)
                GetNextForm("PermitForm")
                Me.Dispose()
                Exit Sub
            Case VirtPermMenu
                VirtPermForm = Nothing
                If VirtPermForm Is Nothing Then
                    VirtPermForm = New FVirtPerm
                    VirtPermForm.Show()
                    Me.Dispose()
                    Exit Sub
                End If
            Case VehicleHistoryMenu, VehiclePrintoutMenu
                PlateHistoryForm = Nothing
                If PlateHistoryForm Is Nothing Then
                    PlateHistoryForm = New FPlateHistory
                    PlateHistoryForm.Show()
                    Me.Dispose()
                    Exit Sub
                End If
            Case CountOfTicketsMenu, CountDOfTicketsMenu
                CountForm = Nothing
                If CountForm Is Nothing Then
                    CountForm = New FCount
                    CountForm.Show()
                    Me.Dispose()
                    Exit Sub
                End If
            Case TimeOfDayMenu, TimeNOfDayMenu
                TimeDayForm = Nothing
                If TimeDayForm Is Nothing Then
                    TimeDayForm = New FTimeDay
                    TimeDayForm.Show()
                    Me.Dispose()
                    Exit Sub
                End If
            Case ParkByPhoneMenu
                ParkByPhoneForm = Nothing
                If ParkByPhoneForm Is Nothing Then
                    ParkByPhoneForm = New FParkByPhone
                    ParkByPhoneForm.Show()
                    Me.Dispose()
                    Exit Sub
                End If
            Case DALVOLINPermitMenu
                LAMTAPermitForm = Nothing
                If LAMTAPermitForm Is Nothing Then
                    LAMTAPermitForm = New FLAMTAPermit
                    LAMTAPermitForm.Show()
                    Me.Dispose()
                    Exit Sub
                End If
            Case HonorBoxMenu
                HBoxMainForm = Nothing
                If HBoxMainForm Is Nothing Then
                    HBoxMainForm = New FHBoxMain
                    HBoxMainForm.Show()
                    Me.Dispose()
                    Exit Sub
                End If
            Case RefreshMenu
                RefreshForm = Nothing
                If RefreshForm Is Nothing Then
                    RefreshForm = New FRefresh
                    RefreshForm.Show()
                    Me.Dispose()
                    Exit Sub
                End If
            Case EndOfDayMenu
                UploadNowForm = Nothing
                If UploadNowForm Is Nothing Then
                    UploadNowForm = New FUploadNow
                    UploadNowForm.Show()
                    Me.Dispose()
                    Exit Sub
                End If
            Case OfficerDataMenu
                ' Re-runs the officer setup screens from the first one.
                StoreLongVal(CurrentOffOrderVal, 0)
                GetNextSetupForm()
                Me.Dispose()
                Exit Sub
            Case ReprintMenu
                ' Reprint.txt holds the last ticket's slots; the whole layout prints again.
                SearchData.ReadReprintFile()
                StoreCharVal(MenuProgramVal, "REPRINT")
                StoreCharVal(PreviousPrintVal, "*START")
                StoreCharVal(NextPrintVal, "*END")
                ' The retry count is zeroed before the port is opened, so an earlier print's
                ' retries do not carry over.
                PortRetries = 0
                ' The port is opened with the ticket printer settings, then the whole layout
                ' prints from *START to *END, then the port is closed.
                SetSerial.OpenPortNew("\DORDALIA\PRINTER.TXT")
                ReadLayout.PrintALittleBit("\dordalia\playout.a")
                SetSerial.ClosePortNew()
            Case ParkingIOUReprintMenu
                SearchData.ReadReprintFile()
                StoreCharVal(MenuProgramVal, "REPRINT")
                StoreCharVal(PreviousPrintVal, "*START")
                StoreCharVal(NextPrintVal, "*END")
                PortRetries = 0
                ' Same as the ticket reprint, but with the IOU printer settings and the IOU
                ' layout.
                SetSerial.OpenPortNew("\DORDALIA\PRINTIOU.TXT")
                ReadLayout.PrintALittleBit("\dordalia\IOUlayout.a")
                SetSerial.ClosePortNew()
            Case BluetoothMenu
                ' Bluetooth stays on the menu, so it falls through to show Enter again.
                ForceOnBlueTooth()
        End Select

        ' Codes that stay on the menu show Enter again.
        Button1.Visible = True
        ' Focus goes back to the list so the keys keep reaching TrapKey.
        ListBox1.Focus()
    End Sub
End Class
