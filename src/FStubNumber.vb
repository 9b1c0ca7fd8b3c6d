' Takes one line of text, saves it uppercased into the PrintComment1Val slot, and passes control
' to the next IOU form. Enter in the text box submits the same way as Button1, and Button2 goes
' back to the function-selection form.
Imports Microsoft.WindowsCE.Forms

Public Class FStubNumber

    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        'Is the keyboard up?
        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5
        If (SystemSettings.ScreenOrientation <> ScreenOrientation.Angle0) Then SIPToggle.HideKeyboard()
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Unlike the street form, every key except Enter passes through, so any character can be
    ''' entered.
    ''' </summary>
    Private Function TrapKey(ByVal KCode As String, ByVal sender As System.Object, ByVal e As System.EventArgs) As Boolean
        If KCode = vbKeyReturn Then
            TrapKey = True
            Call Button1_Click(sender, e)
        Else
            TrapKey = False
        End If
    End Function 'TrapKey
    Private Sub Textbox2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub 'Textbox2_KeyPress
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        SelFuncForm = Nothing
        If SelFuncForm Is Nothing Then
            SelFuncForm = New FSelFunc
            SelFuncForm.Show()
            Me.Dispose()
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        StoreCharVal(PrintComment1Val, TextBox2.Text.ToUpper)

        ' Hiding the button before moving on keeps it from being pressed again while the next form
        ' opens.
        Button1.Visible = False
        GetNextIOUForm()
        Me.Dispose()

    End Sub

    Private Sub FStubNumber_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

End Class
