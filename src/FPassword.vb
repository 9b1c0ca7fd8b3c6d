Public Class FPassword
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

    Private Sub FPassword_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If GetCharVal(LanguageType) = "SPANISH" Then : Label3.Text = "CONTRASEÑA:" : End If
        TextBox2.Focus()
    End Sub

    ''' <summary>
    ''' ESC logs nobody in: closing the hidden start-up form ends the program.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        F1.Close()
        Me.Dispose()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The agency password is CUSTOM.A's SP code (slot 239).
        If TextBox2.Text.ToUpper = GetCharVal(SecretPassword) Then
            Button1.Visible = False
            Refresh()
            SetTheSetupFlag()
            If MustDoSetupCheck() Then
                ' Setup was already done today, so the officer goes straight to the menu, through
                ' the printing notice when tickets print at the end.
                If GetCharVal(PrintTicketAtTheEnd) = "YES" Then
                    MajorChangeForm = Nothing
                    If MajorChangeForm Is Nothing Then
                        MajorChangeForm = New FMajorChange
                        MajorChangeForm.Show()
                    End If
                Else
                    SelFuncForm = Nothing
                    If SelFuncForm Is Nothing Then
                        SelFuncForm = New FSelFunc
                        SelFuncForm.Show()
                    End If
                End If
            Else
                StoreCharVal(MenuProgramVal, "TCLANCY")
                StoreLongVal(CurrentOffOrderVal, 0)
                GetNextSetupForm()
            End If
            Me.Dispose()
        Else
            MsgBox("Invalid Password")
            TextBox2.SelectAll()
            TextBox2.Focus()
        End If
    End Sub
End Class
