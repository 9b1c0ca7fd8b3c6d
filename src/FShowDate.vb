''' <summary>
''' Asks the officer to confirm the device date during setup. On load it reads the clock, shows the
''' printed date, and puts focus on TextBox1, where Enter/Y and N act as YES and NO. YES hands on to
''' GetNextSetupForm. NO opens one of two date-correction screens, chosen by the Canada date flag.
''' Button2 returns to the menu. Every path shows the next form before disposing this one.
''' </summary>
Public Class FShowDate
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Button2.Left = Me.Width - Button2.Width - 5
        Button3.Left = Me.Width - Button3.Width - 5
        ' YES sits left of NO with 5-pixel gaps.
        Button1.Left = Me.Width - Button1.Width - Button3.Width - 10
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
    ''' Enter and Y answer YES, N answers NO.
    ''' </summary>
    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, ByVal e As EventArgs) As Boolean
        ' KCode is a string, so each comparison converts it to a number. For example, "121"
        ' matches Asc("y").
        If KCode = Keys.Enter Or KCode = Asc("y") Or KCode = Asc("Y") Then
            TrapKey = True
            ' True is returned so the answer letter never lands in the box.
            Button1_Click(sender, e)
        ElseIf KCode = Asc("n") Or KCode = Asc("N") Then
            TrapKey = True
            Button3_Click(sender, e)
        Else
            TrapKey = False
        End If
    End Function
    Private Sub Textbox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub

    Private Sub FShowDate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If GetCharVal(LanguageType) = "SPANISH" Then : Label3.Text = "¿FECHA CORRECTA?" : End If
        ' Read first so PrintDateVal holds the current clock date and not an earlier one.
        GetDateTime()
        Label1.Text = GetCharVal(PrintDateVal)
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

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Button1.Visible = False
        Button3.Visible = False
        Refresh()
        GetNextSetupForm()
        ' The next setup screen is shown before this form is disposed.
        Me.Dispose()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Both answer buttons are hidden and repainted so a second tap or key cannot answer again.
        Button1.Visible = False
        Button3.Visible = False
        Refresh()
        ' With the Canada date (CUSTOM.A DC) the date is entered year first, as slot 43 shows it.
        If GetCharVal(CanadaDateFlag) = "YES" Then
            CorrectCanadaDateForm = Nothing
            If CorrectCanadaDateForm Is Nothing Then
                CorrectCanadaDateForm = New FCorrectCanadaDate
                CorrectCanadaDateForm.Show()
            End If
        Else
            CorrectDateForm = Nothing
            If CorrectDateForm Is Nothing Then
                CorrectDateForm = New FCorrectDate
                CorrectDateForm.Show()
            End If
        End If
        ' Disposed after either correction screen is shown.
        Me.Dispose()
    End Sub
End Class
