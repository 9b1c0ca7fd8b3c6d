''' <summary>
''' Collects a driver's licence number, letting through only letters, digits and Backspace, and
''' saves it upper-cased under SaveDriversLicVal before handing off to GetNextForm. Enter submits
''' the same way as Button1. Button2 abandons entry for a new FSelFunc form, and the Spanish setting
''' in WorkingStorage relabels the field on load.
''' </summary>
Public Class FDriversLic
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5
        ' Stretches the text box to within 7 pixels of the form's width.
        TextBox1.Width = Me.Width - 7
        ' Only hides the keyboard at other orientations; at Angle0 the keyboard is left as it is.
        If Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation <> Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0 Then
            SIPToggle.HideKeyboard()
        End If
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Returns True to discard the key and False to let it reach the text box.
    ''' </summary>
    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, ByVal e As System.EventArgs) As Boolean
        If KCode = Keys.Enter Then  'CR
            TrapKey = True
            Button1_Click(sender, e)
        ElseIf KCode >= Asc("0") And KCode <= Asc("9") Or KCode = Keys.Back Or KCode >= Asc("A") And KCode <= Asc("Z") Or KCode >= Asc("a") And KCode <= Asc("z") Then 'ok
            TrapKey = False
        Else
            TrapKey = True  'Suppress it
        End If
    End Function

    Private Sub Textbox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        SelFuncForm = Nothing
        If SelFuncForm Is Nothing Then
            SelFuncForm = New FSelFunc
            SelFuncForm.Show()
            Me.Dispose()
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Stored in upper case, so "ab12" is saved as "AB12".
        WorkingStorage.StoreCharVal(SaveDriversLicVal, TextBox1.Text.ToUpper)
        TextBox1.Visible = False
        Refresh()
        GetNextForm("")
        Dispose()
    End Sub

    Private Sub FDriversLic_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only "SPANISH" changes the label; any other value keeps the designer text.
        If WorkingStorage.GetCharVal(LanguageType) = "SPANISH" Then
            Label3.Text = "Licencia:"
        End If
        TextBox1.Focus()
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        ' Label1 is cleared as soon as the text changes.
        Label1.Text = ""
    End Sub

End Class
