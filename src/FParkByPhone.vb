''' <summary>
''' Checks a licence plate with the server by sending it in a query to PBPCheck.asp at the current
''' address, then shows the reply in Label1. The box's ReadOnly flag splits the screen into an entry
''' state and an answer state. The same OK or Enter first runs the query and then returns to the
''' function menu. Typing is limited to letters, digits and backspace.
''' </summary>
Public Class FParkByPhone

    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5
        ' The plate box spans the form, leaving 7 pixels at the right.
        TextBox1.Width = Me.Width - 7
        If Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation <> Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0 Then
            SIPToggle.HideKeyboard()
        End If
        Me.Refresh()
    End Sub

    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, _
                   ByVal e As System.EventArgs) As Boolean

        If KCode = Keys.Enter Then
            TrapKey = True
            Button1_Click(sender, e)
            Exit Function
        End If
        ' Accepted codes are Keys.D0 to D9 (48 to 57), Backspace (8), A to Z (65 to 90) and a to z
        ' (97 to 122). Any other key is marked handled and dropped, so a hyphen (45) or a space
        ' (32) never reaches the box.
        If (KCode >= Keys.D0 And KCode <= Keys.D9) Or KCode = Keys.Back Or _
                (KCode >= 65 And KCode <= 90) Or _
                (KCode >= 97 And KCode <= 122) Then
            TrapKey = False

        Else
            TrapKey = True
        End If

    End Function

    Private Sub Textbox1_KeyPress(ByVal sender As System.Object, _
        ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        e.Handled = Me.TrapKey(Asc(e.KeyChar), sender, e)

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        starter.SelFuncForm = Nothing
        If starter.SelFuncForm Is Nothing Then
            starter.SelFuncForm = New FSelFunc
            starter.SelFuncForm.Show()
            Me.Dispose()
        End If
    End Sub

    Private Sub FParkByPhone_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If GetCharVal(LanguageType) = "SPANISH" Then
            Label3.Text = "NÚMERO DE TABLILLA:"
        End If
        TextBox1.Focus()
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        ' Clears the last message, such as "Plate Required", as soon as the plate is edited.
        Label1.Text = ""
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Once the server's answer is shown the plate box is read-only, and Enter returns to the
        ' menu.
        If TextBox1.ReadOnly = True Then
            Button1.Visible = False
            Me.Refresh()
            starter.SelFuncForm = Nothing
            If starter.SelFuncForm Is Nothing Then
                starter.SelFuncForm = New FSelFunc
                starter.SelFuncForm.Show()
                Me.Dispose()
            End If
        ElseIf TextBox1.Text <> "" Then
            ' The box is locked before the request so the plate cannot change while the query
            ' waits, and so the next OK takes the return branch.
            TextBox1.ReadOnly = True
            Me.Refresh()
            ' Only the first line of the answer comes back, "FAILED" when there is none.
            Label1.Text = HTTPFileTransfer.HTTPGetPageContent("http://" + starter.CurrentIpAddress.Trim + "/PBPCheck.asp?Plate=" + TextBox1.Text.ToUpper)
        Else
            Label1.Text = "Plate Required"
            TextBox1.Focus()
        End If
    End Sub
End Class
