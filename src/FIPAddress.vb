''' <summary>
''' Edits the upload server address. Load shows the stored value, selected so that typing replaces
''' it. Enter in the box or Button1 saves the trimmed, upper-cased text, copies it into
''' starter.CurrentIpAddress and moves to the next setup form. Button2 leaves without saving and
''' returns to FSelFunc.
''' </summary>
Public Class FIPAddress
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
    ''' Enter, character code 13, submits and is swallowed; every other key is typed into the box.
    ''' </summary>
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

    Private Sub FIPAddress_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If GetCharVal(LanguageType) = "SPANISH" Then : Label3.Text = "SERVIDOR:" : End If
        ' Shows the stored address so an unchanged entry is saved back as it was.
        TextBox2.Text = GetCharVal(UploadIPAddress)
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
        Button1.Visible = False
        Refresh()
        ' The upload server (CUSTOM.A UI) and the address the uploads use until FGetBoot picks
        ' the one that answers.
        StoreCharVal(UploadIPAddress, TextBox2.Text.Trim.ToUpper)
        ' Read back from the slot, so the address used matches the stored text, with spaces
        ' trimmed and letters upper-cased.
        starter.CurrentIpAddress = GetCharVal(UploadIPAddress)
        ' The next setup form is opened before this one is disposed.
        GetNextSetupForm()
        Me.Dispose()
    End Sub
End Class
