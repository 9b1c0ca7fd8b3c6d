''' <summary>
''' Collects a badge value on a Windows CE form, prefilled from the stored PrintBadgeVal setting.
''' Enter in the text box is routed to the OK handler. That handler refuses an empty entry;
''' otherwise it stores the upper-cased text, calls GetNextSetupForm and disposes the form. The
''' other button opens a new FSelFunc form instead.
''' </summary>
Public Class FBadge
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps both buttons right-aligned 5 pixels from the edge: a 240-wide form with a 60-wide
        ' button gives Left = 175.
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
    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, ByVal e As EventArgs) As Boolean
        'On TouchScreen, Pressing the "enter" key performs no action. the "enter" =13 code must be trap
        Select Case KCode
            Case Keys.Enter
                TrapKey = True
                Button1_Click(sender, e) '"ok"
            Case Else
                TrapKey = False
        End Select
    End Function
    Private Sub Textbox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        ' Asc of the Enter character is 13, which matches Keys.Enter; True marks the key handled
        ' and OK runs.
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub

    Private Sub FBadge_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        TextBox2.Text = GetCharVal(PrintBadgeVal)
        ' Selecting all prefilled text lets the first keystroke replace it.
        TextBox2.SelectAll()
        TextBox2.Focus()
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        SelFuncForm = Nothing
        If SelFuncForm Is Nothing Then
            SelFuncForm = New FSelFunc
            SelFuncForm.Show()
            Me.Dispose()
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If TextBox2.Text <> "" Then
            ' OK is hidden and repainted before storing and moving on.
            Button1.Visible = False
            Refresh()
            StoreCharVal(PrintBadgeVal, TextBox2.Text.ToUpper)
            GetNextSetupForm()
            Me.Dispose()
        Else
            MsgBox("Badge Required.")
            TextBox2.SelectAll()
            TextBox2.Focus()
        End If


    End Sub
End Class
