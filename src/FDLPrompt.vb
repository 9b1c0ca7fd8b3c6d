''' <summary>
''' Asks a yes/no question, records the answer as "YES" or "NO" under IOUSwipeDLPromptVal in
''' WorkingStorage, then hands control to GetNextIOUForm and releases itself. Key presses in
''' TextBox1 go through TrapKey, which fires the same click handlers as the buttons. Button2 leaves
''' the flow and opens a new FSelFunc form instead.
''' </summary>
Public Class FDLPrompt
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Right-aligns the buttons with a 5-pixel margin; e.g. form width 240 with BtnNo and
        ' BTNYes each 60 wide gives BtnNo.Left 175 and BTNYes.Left 110, leaving a 5-pixel gap
        ' between them.
        Button2.Left = Me.Width - Button2.Width - 5
        BtnNo.Left = Me.Width - BtnNo.Width - 5
        BTNYes.Left = Me.Width - BTNYes.Width - BtnNo.Width - 10
        ' At Angle0 orientation the on-screen keyboard is shown and Label1 hidden; any other angle
        ' hides the keyboard and shows Label1.
        If Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation = Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0 Then
            SIPToggle.ShowKeyboard()
            Label1.Visible = False
            Refresh()
        Else
            SIPToggle.HideKeyboard()
            Label1.Visible = True
            Refresh()
        End If
        Refresh()
    End Sub

    ''' <summary>
    ''' Returns True when the key has been acted on so the caller can swallow it; a key that matches
    ''' no branch in "Next" mode leaves the result at its default False.
    ''' </summary>
    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, ByVal e As System.EventArgs) As Boolean
        ' When BtnNo reads "Next" only Enter counts, and it acts as BtnNo.
        If BtnNo.Text = "Next" Then
            If KCode = Keys.Enter Then  'CR
                TrapKey = True
                BtnNo_Click(sender, e)
            End If
        Else
            ' Either case of Y or N answers the prompt.
            If KCode = Asc("y") Or KCode = Asc("Y") Then 'ACCEPT
                TrapKey = True
                BTNYes_Click(sender, e)
            ElseIf KCode = Asc("n") Or KCode = Asc("N") Then
                TrapKey = True
                BtnNo_Click(sender, e)
            Else
                TrapKey = False
            End If
        End If
    End Function

    Private Sub Textbox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        ' Setting Handled from TrapKey keeps Y, N or Enter from being typed into the box.
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub

    Private Sub BTNYes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNYes.Click
        ' Both buttons are hidden and repainted before moving on, so neither can be pressed again
        ' while the next form is prepared.
        BtnNo.Visible = False
        BTNYes.Visible = False
        Refresh()
        WorkingStorage.StoreCharVal(IOUSwipeDLPromptVal, "YES")
        GetNextIOUForm()
        ' Disposed only after GetNextIOUForm has run, so the following form is already under way.
        Dispose()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Any previous SelFuncForm reference is dropped and a new FSelFunc shown before this form
        ' is disposed.
        SelFuncForm = Nothing
        If SelFuncForm Is Nothing Then
            SelFuncForm = New FSelFunc
            SelFuncForm.Show()
            Dispose()
        End If
    End Sub

    Private Sub BtnNo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnNo.Click
        BtnNo.Visible = False
        BTNYes.Visible = False
        Refresh()
        WorkingStorage.StoreCharVal(IOUSwipeDLPromptVal, "NO")
        GetNextIOUForm()
        Dispose()
    End Sub

End Class
