' Street-number step. Load fills the box with the number already stored and selects it, so typing
' replaces it, and a custom message can replace the caption. Enter or OK stores the uppercased
' entry in both slots, then GetNextForm chooses the next screen and the form is disposed. Cancel
' opens FSelFunc without storing anything.
Imports Microsoft.WindowsCE.Forms

''' <summary>
''' Street number screen for the STEAMBOAT and RICHMOND clients. The entry goes to slots 35 and 36.
''' </summary>
Public Class FJallerioNumber

    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5
        If (SystemSettings.ScreenOrientation <> ScreenOrientation.Angle0) Then SIPToggle.HideKeyboard()
        Me.Refresh()
    End Sub

    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, ByVal e As System.EventArgs) As Boolean

        ' Enter (13, passed as text) runs OK; every other key reaches the box.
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

    Private Sub FJallerioNumber_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If GetCharVal(LanguageType) = "SPANISH" Then Label3.Text = "ENTRE NÚMERO:"

        TextBox2.Text = GetCharVal(PrintNumberVal)
        TextBox2.SelectAll()
        TextBox2.Focus()

        ' This check runs after the Spanish caption is set, so a non-empty StreetNumberMessage
        ' wins in both languages.
        If GetCharVal(StreetNumberMessage) <> "" Then
            Label3.Text = GetCharVal(StreetNumberMessage)
        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Button1.Visible = False
        Me.Refresh()

        ' No check is made here, so an empty box stores empty text in both slots.
        StoreCharVal(PrintNumberVal, TextBox2.Text.ToUpper())
        StoreCharVal(SaveNumberVal, TextBox2.Text.ToUpper())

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
