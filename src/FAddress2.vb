' Takes the second address line as one step of the ticket sequence. Enter or OK stores the
' uppercased text, hands control to GetNextForm and then disposes the form. Cancel opens FSelFunc
' and stores nothing.
Imports Microsoft.WindowsCE.Forms
Public Class FAddress2

    ''' <summary>
    ''' Both buttons stay 5 pixels from the right edge and the box is 7 pixels narrower than the
    ''' form; any orientation other than Angle0 hides the soft keyboard.
    ''' </summary>
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5
        TextBox1.Width = Me.Width - 7
        If SystemSettings.ScreenOrientation <> ScreenOrientation.Angle0 Then
            SIPToggle.HideKeyboard()
        End If
        Me.Refresh()
    End Sub

    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, ByVal e As System.EventArgs) As Boolean

        ' KCode is the character code as text, so Enter (13) equals Keys.Enter and runs OK; other
        ' keys reach the box.
        If KCode = Keys.Enter Then
            TrapKey = True
            Button1_Click(sender, e)
        Else
            TrapKey = False
        End If

    End Function

    Private Sub Textbox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress

        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        SelFuncForm = Nothing
        If SelFuncForm Is Nothing Then
            SelFuncForm = New FSelFunc
            SelFuncForm.Show()
            Me.Dispose()
        End If
    End Sub


    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Stored uppercased in slot 288; an empty entry is accepted.
        StoreCharVal(SaveAddress2Val, TextBox1.Text.ToUpper)
        ' The box is hidden and the form repainted before the next step is chosen.
        TextBox1.Visible = False
        Me.Refresh()
        GetNextForm("")
        Me.Dispose()
    End Sub

    Private Sub FAddress2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


        If GetCharVal(LanguageType) = "SPANISH" Then

            Me.Label3.Text = "DIRECCIÓN 2:"

        End If
        ' The box is not filled from the stored second line here.
        TextBox1.Focus()

    End Sub
End Class
