' Lets the user type a unit identifier, tries to pair with that device by looking it up against a
' text file, and then moves on to the password form. Pressing Enter in the text box acts like
' clicking Button1, but only while that button is visible. Button1 retries the lookup up to three
' times and shows the password form only on success. Button3 and Button4 each do a single lookup
' against a different file and continue whatever the result. They are shown only when the stored
' violation code value is non-empty.
Imports Microsoft.WindowsCE.Forms

Public Class FUnitNumber

#Region " RESIZE CODE "
    ''' <summary>
    ''' Keeps both buttons right-aligned with a 5-pixel margin and stretches the text box to fit.
    ''' For example, a 240-wide form and a 60-wide button give Left = 175.
    ''' </summary>
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        'Shift things around 
        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5
        TextBox2.Width = Me.Width - 7
        'Turn off keyboard
        If SystemSettings.ScreenOrientation <> ScreenOrientation.Angle0 Then
            SIPToggle.HideKeyboard()
        End If
        Me.Refresh()
    End Sub
#End Region

    ''' <summary>
    ''' Compares the character code with Keys.Enter and returns True so the key press counts as
    ''' handled. Pairing starts only while Button1 is visible, so Enter does nothing once a lookup
    ''' has hidden it.
    ''' </summary>
    Private Function TrapKey(ByVal KCode As String, ByVal sender As System.Object, ByVal e As System.EventArgs) As Boolean
        If KCode = Keys.Enter Then
            TrapKey = True
            If Button1.Visible = True Then
                Button1_Click(sender, e)
            End If
        Else
            TrapKey = False

        End If
    End Function

    Private Sub Textbox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Clearing the shared reference first makes the Is Nothing test always pass, so a fresh
        ' password form is always created before this form disposes itself.
        starter.PasswordForm = Nothing
        If starter.PasswordForm Is Nothing Then
            starter.PasswordForm = New FPassword
            starter.PasswordForm.Show()
            Dispose()
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim Found As Boolean

        ' The buttons are hidden and the form repainted before the blocking lookups, so the status
        ' text shows and no second click can start.
        Label3.Text = "Pairing with " & Trim(TextBox2.Text.ToUpper) & "..."
        Button1.Visible = False
        Button3.Visible = False
        Button4.Visible = False
        Me.Refresh()
        Found = False

        Found = RandysFunctions.WidcommFindDeviceAddress(TextBox2.Text.ToUpper, "\DORDALIA\PRINTER.TXT")
        ' Allows up to three attempts with up to two seconds of sleep, all on the UI thread.
        If Not Found Then
            System.Threading.Thread.Sleep(1000)
            'sleep will take time in ms
            Found = RandysFunctions.WidcommFindDeviceAddress(TextBox2.Text.ToUpper, "\DORDALIA\PRINTER.TXT")
        End If
        If Not Found Then
            System.Threading.Thread.Sleep(1000)
            'another chance
            Found = RandysFunctions.WidcommFindDeviceAddress(TextBox2.Text.ToUpper, "\DORDALIA\PRINTER.TXT")
        End If

        If Found Then
            starter.PasswordForm = Nothing
            If starter.PasswordForm Is Nothing Then
                starter.PasswordForm = New FPassword
                starter.PasswordForm.Show()
                Dispose()
            End If
        Else
            Label3.Text = "Failed. Try Again?"
            Button1.Visible = True
            ' Uses the same rule as the Load handler to decide whether the alternate buttons
            ' reappear.
            Button3.Visible = WorkingStorage.GetCharVal(IOUViolationCodeVal) <> ""
            Button4.Visible = Button3.Visible
            Me.Refresh()
        End If
    End Sub
    Private Sub FUnitNumber_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If WorkingStorage.GetCharVal(IOUViolationCodeVal) <> "" Then
            Button3.Visible = True
            Button4.Visible = True
            Me.Refresh()
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Button1.Visible = False
        Button3.Visible = False
        Button4.Visible = False
        Me.Refresh()

        ' The lookup result is ignored, and the password form opens either way.
        RandysFunctions.WidcommFindDeviceAddress(TextBox2.Text.ToUpper, "\DORDALIA\PRINTIOU.TXT")

        starter.PasswordForm = Nothing
        If starter.PasswordForm Is Nothing Then
            starter.PasswordForm = New FPassword
            starter.PasswordForm.Show()
            Dispose()
        End If

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        Button1.Visible = False
        Button3.Visible = False
        Button4.Visible = False
        Me.Refresh()

        ' Does the same as Button3 but uses the reader file.
        RandysFunctions.WidcommFindDeviceAddress(TextBox2.Text.ToUpper, "\DORDALIA\READER.TXT")

        starter.PasswordForm = Nothing
        If starter.PasswordForm Is Nothing Then
            starter.PasswordForm = New FPassword
            starter.PasswordForm.Show()
            Dispose()
        End If

    End Sub
End Class
