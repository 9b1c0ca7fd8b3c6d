' Meter-number step. Load sets the caption and focus. Enter or OK writes the uppercased entry to
' both slots, then GetNextForm picks the following screen and this form is disposed. Cancel opens
' FSelFunc and stores nothing.
Imports Microsoft.WindowsCE.Forms

''' <summary>
''' Dallas meter number screen. The entry goes to slots 85 and 86; slot 86 is saved to addi.r
''' with the tag MTR.
''' </summary>
Public Class FDallasNumber

    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5
        If (SystemSettings.ScreenOrientation <> ScreenOrientation.Angle0) Then SIPToggle.HideKeyboard()
        Me.Refresh()
    End Sub

    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, ByVal e As System.EventArgs) As Boolean

        ' KCode is the character code as text. Enter (13) runs OK and is marked handled, and every
        ' other key reaches the box unfiltered.
        If KCode = Keys.Enter Then
            TrapKey = True
            Button1_Click(sender, e)
        Else
            TrapKey = False
        End If

    End Function

    Private Sub Textbox2_KeyPress(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub

    Private Sub FDallasNumber_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If GetCharVal(LanguageType) = "SPANISH" Then Label3.Text = "PARQUÍMETRO:"

        ' No stored meter number is loaded into the box here.
        TextBox2.Focus()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Button1.Visible = False
        Me.Refresh()

        ' The entry is stored unchecked, so an empty box writes empty text to both slots.
        StoreCharVal(PrintDallasMeterVal, TextBox2.Text.ToUpper())
        StoreCharVal(SaveDallasMeterVal, TextBox2.Text.ToUpper())

        GetNextForm("")
        Dispose()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        SelFuncForm = Nothing
        If SelFuncForm Is Nothing Then
            SelFuncForm = New FSelFunc
            SelFuncForm.Show()
            Me.Dispose()
        End If

    End Sub
End Class
