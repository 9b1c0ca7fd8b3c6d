''' <summary>
''' Lets the user set the clock's hour and minute. Load puts the current hour and minute into two
''' boxes, zero-padded. A shared key filter lets only digits, Backspace and Enter through. Enter or
''' the button checks the ranges, sets the time, refreshes the date slots and opens FShowTime.
''' Cancel returns to the function menu.
''' </summary>
Public Class fCorrectTime
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5
        ' =====================================================================
        ' Hide Keyboard if exists */
        If Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation <> _
            Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0 Then
            SIPToggle.HideKeyboard()
        End If
        ' Else, do nothing */
        ' =====================================================================
        Refresh()
    End Sub
    ''' <summary>
    ''' Enter acts as the Enter button; digits and Backspace (8) reach the boxes, every other key
    ''' is swallowed.
    ''' </summary>
    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, ByVal e As EventArgs) As Boolean
        ' Enter submits, and returning True keeps the carriage return out of the box.
        If KCode = Keys.Enter Then
            TrapKey = True
            Button1_Click(sender, e)
        ElseIf (KCode >= Keys.D0 And KCode <= Keys.D9) Or KCode = Keys.Back Then
            TrapKey = False
        Else
            ' Any other key is swallowed. For example, ':' (58) never reaches the box.
            TrapKey = True
        End If
    End Function
    ''' <summary>
    ''' Both boxes share the one filter.
    ''' </summary>
    Private Sub Textbox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress, TextBox2.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub

    Private Sub fCorrectTime_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If GetCharVal(LanguageType) = "SPANISH" Then
            Label3.Text = "CORREGIR HORA:"
            Label1.Text = "HORA:"
            Label2.Text = "MINUTO:"
        End If
        ' At 9:05 the boxes start as "09" and "05".
        TextBox1.Text = Now.Hour.ToString.PadLeft(2, "0")
        TextBox2.Text = Now.Minute.ToString.PadLeft(2, "0")
        ' Selecting the text lets typing replace the current hour.
        TextBox1.SelectAll()
        TextBox1.Focus()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        SelFuncForm = Nothing
        If SelFuncForm Is Nothing Then
            SelFuncForm = New FSelFunc
            SelFuncForm.Show()
            Me.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' An empty box is checked on its own because Val of empty text is 0, which would pass the
    ''' range test. "24" is refused, and "23" and "59" are taken.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Local time: hour 0-23, minute 0-59.
        If TextBox1.Text = "" Or TextBox2.Text = "" Or Val(TextBox1.Text) > 23 Or Val(TextBox2.Text) > 59 Then
            MsgBox("Invalid Time.")
            TextBox1.SelectAll()
            ' On a refusal the focus goes back to the hour box, with its text selected for
            ' retyping.
            TextBox1.Focus()
            Exit Sub
        End If
        ' The button is hidden only after the check passes, so a refused entry leaves it usable.
        Button1.Visible = False
        Refresh()
        ' SetTheTime turns the local hour into the UTC hour that the system clock keeps.
        SetTheTime(Val(TextBox1.Text), Val(TextBox2.Text))
        ' Runs after the clock is set, so the date and time slots show the new time before
        ' FShowTime opens.
        GetDateTime()
        ' Clearing the reference first means a new FShowTime is always made.
        ShowTimeForm = Nothing
        If ShowTimeForm Is Nothing Then
            ShowTimeForm = New FShowTime
            ShowTimeForm.Show()
        End If
        ' Disposed outside the If, after the next screen is shown.
        Me.Dispose()
    End Sub
End Class
