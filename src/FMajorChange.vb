' Shows a fixed notice about the change in when tickets print, keeping its layout fitted to the
' screen on resize. Button1 leads on to a new function-selection form and Button2 to a new
' password form. Each button disposes this form after showing the next one.
Imports Microsoft.WindowsCE.Forms 'perform keyboard functions
Public Class FMajorChange

    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Pins Button1 5 pixels from the right edge; a 240-wide form with an 80-wide button puts
        ' it at left 155.
        Button1.Left = Me.Width - Button1.Width - 5
        TextBox1.Width = Me.Width - 7
        ' Hides the soft keyboard whenever the screen is turned away from its default orientation.
        If SystemSettings.ScreenOrientation <> ScreenOrientation.Angle0 Then
            SIPToggle.HideKeyboard()
        End If
        Me.Refresh()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        starter.PasswordForm = Nothing
        ' Clearing the reference first makes this check always true, so a new password form is
        ' always created.
        If starter.PasswordForm Is Nothing Then
            starter.PasswordForm = New FPassword
            starter.PasswordForm.Show()
            Me.Dispose()
        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        starter.SelFuncForm = Nothing
        If starter.SelFuncForm Is Nothing Then
            starter.SelFuncForm = New FSelFunc
            starter.SelFuncForm.Show()
        End If
        Me.Dispose()
    End Sub

    Private Sub Textbox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

    End Sub

    Private Sub FMajorChange_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TextBox1.Text = "!Please read! Printing functionality change. The ticket will no longer print as the various prompts are filled in under Ticket Issuance. Instead, the citation will print at the end of the Ticket Issuance process.  Problems with the phones locking up during the Ticket Issuance process have been caused by the loss of the Bluetooth signal with the printer. This change will also speed up the Ticket Issuance prompts."

    End Sub
End Class
