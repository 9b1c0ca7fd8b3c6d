''' <summary>
''' Comment line 3, stored in slot 25 (*Comment3, addi CO3).
''' </summary>
Public Class FComment3
    ''' <summary>
    ''' Keeps both buttons 5 pixels from the right edge, so at width 240 a 60-wide button sits at
    ''' 175. Any rotation away from Angle0 hides the soft keyboard.
    ''' </summary>
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5
        If Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation <> _
            Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0 Then
            SIPToggle.HideKeyboard()
        End If
        Refresh()
    End Sub
    ''' <summary>
    ''' KCode holds the character code as text, so Enter compares as 13. Enter submits the comment
    ''' and is swallowed; every other key reaches the box unfiltered.
    ''' </summary>
    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, ByVal e As EventArgs) As Boolean
        Select Case KCode
            Case Keys.Enter
                TrapKey = True
                Button1_Click(sender, e)
            Case Else
                TrapKey = False
        End Select
    End Function
    Private Sub Textbox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub

    Private Sub FComment3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If GetCharVal(LanguageType) = "SPANISH" Then
            Label3.Text = "COMENTARIO 3:"
        End If
        TextBox2.Focus()
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Cleared first, so the check always passes and a new FSelFunc is shown before this form
        ' is disposed.
        SelFuncForm = Nothing
        If SelFuncForm Is Nothing Then
            SelFuncForm = New FSelFunc
            SelFuncForm.Show()
            Me.Dispose()
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Hidden and repainted before the save so a repeated Enter cannot submit the comment
        ' twice.
        Button1.Visible = False
        Refresh()
        ' Stored upper-cased, so "late fee" is saved as "LATE FEE"; an empty box is passed as an
        ' empty string.
        StoreCharVal(PrintComment3Val, TextBox2.Text.ToUpper)
        ' FComment.NextAfterComments picks the following step, and it runs before this form is
        ' disposed.
        FComment.NextAfterComments()
        Me.Dispose()
    End Sub
End Class
