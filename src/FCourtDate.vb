Public Class FCourtDate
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
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub

    Private Sub FCourtDate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' A non-empty court message (CUSTOM.A CM) overrides the Spanish caption.
        If GetCharVal(LanguageType) = "SPANISH" Then : Label3.Text = "FECHA DE CORTE:" : End If
        ' The default is today plus the CUSTOM.A DD days; an empty slot 336 gives today.
        TextBox2.Text = Date.Today.AddDays(Val(GetCharVal(CourtDueDays))).ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture)
        TextBox2.SelectAll()
        TextBox2.Focus()
        If GetCharVal(CourtFormMessage) <> "" Then : Label3.Text = GetCharVal(CourtFormMessage) : End If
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
        Dim CourtDate As Date
        ' Month/day/year; one-digit months and days are taken too.
        If Date.TryParseExact(TextBox2.Text.Trim, "M/d/yyyy", System.Globalization.CultureInfo.InvariantCulture, _
            System.Globalization.DateTimeStyles.None, CourtDate) Then
            Button1.Visible = False
            Refresh()
            ' 15 is printed (*Court), 16 goes into ticket.r.
            StoreCharVal(PrintCourtVal, CourtDate.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture))
            StoreCharVal(SaveCourtVal, CourtDate.ToString("yyMMdd", System.Globalization.CultureInfo.InvariantCulture))
            GetNextSetupForm()
            Me.Dispose()
        Else
            MsgBox("Invalid Court Date.")
            TextBox2.SelectAll()
            TextBox2.Focus()
        End If
    End Sub
End Class
