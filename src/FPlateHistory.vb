' Collects a vehicle plate number and passes it to the vehicle history screen. Key presses in the
' text box are filtered so only letters, digits and backspace get through, and Enter acts like the
' submit button. A valid plate is stored upper-cased under PrintPlateVal, then FVehicleHistory is
' created and shown and this form disposes itself. The back button instead opens FSelFunc.
Imports Microsoft.WindowsCE.Forms
Imports System.Drawing.Color

Public Class FPlateHistory

    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps both buttons right-aligned with a 5-pixel margin and stretches the text box to the
        ' form width on each resize or rotation. The on-screen keyboard is hidden in any
        ' orientation other than Angle0.
        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5
        TextBox1.Width = Me.Width - 7
        If SystemSettings.ScreenOrientation <> ScreenOrientation.Angle0 Then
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
        ' Keys.D0 to Keys.D9 share character codes 48 to 57, so together with 65 to 90 and 97 to
        ' 122 this passes only ASCII letters and digits plus backspace. Returning True marks the
        ' key handled, so a character such as '-' (45) never reaches the box.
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

    Private Sub FPlateHistory_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If GetCharVal(LanguageType) = "SPANISH" Then
            Label3.Text = "NÚMERO DE TABLILLA:"
        End If
        TextBox1.Focus()
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        ' Clears any "Plate Required" message as soon as the user edits the plate.
        Label1.Text = ""
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The NOPLATE check ignores case because the text is upper-cased before comparing.
        If (TextBox1.Text <> "") And (TextBox1.Text.ToUpper <> "NOPLATE") Then
            StoreCharVal(PrintPlateVal, TextBox1.Text.ToUpper)
            TextBox1.Visible = False
            Button1.Visible = False
            Label1.Text = "Getting Plate Info..."
            ' Refresh paints the hidden controls and status text before the next form is built.
            Me.Refresh()
            starter.VehicleHistoryForm = Nothing
            If starter.VehicleHistoryForm Is Nothing Then
                starter.VehicleHistoryForm = New FVehicleHistory
                starter.VehicleHistoryForm.Show()
                Me.Dispose()
            End If
        Else
            Label1.Text = "Plate Required"
            TextBox1.Focus()
        End If
    End Sub
End Class
