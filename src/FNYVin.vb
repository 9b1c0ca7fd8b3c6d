''' <summary>
''' Collects a vehicle VIN in a single text box and passes it on to the shared entry flow. On load
''' it clears the stored print and save VIN values, and moves straight to the next form when the
''' stored plate value is "NOPLATE". Each keystroke goes through TrapKey, which lets only digits,
''' letters and backspace into the box and treats Enter as a press of Button1. Button1 stores the
''' uppercased text in both VIN values, calls GetNextForm and disposes this form. Button2 drops the
''' entry and opens a new FSelFunc.
''' </summary>
Public Class FNYVin

    ''' <summary>
    ''' Right-aligns both buttons 5 pixels in from the form edge and stretches the text box to the
    ''' form width less 7. The soft keyboard is hidden whenever the screen is rotated away from
    ''' Angle0.
    ''' </summary>
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5
        TextBox1.Width = Me.Width - 7
        If (Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation <> Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0) Then _
        SIPToggle.HideKeyboard()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Returns True to swallow a key. Enter is swallowed and submits through Button1_Click. Digits,
    ''' letters and backspace (code 8) return False, so they reach the box. For example, '-' (code
    ''' 45) falls in no range and is dropped.
    ''' </summary>
    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, ByVal e As System.EventArgs) As Boolean

        If (KCode = Keys.Enter) Then
            TrapKey = True
            Button1_Click(sender, e)
        ElseIf (((KCode >= Keys.D0) And (KCode <= Keys.D9)) _
        Or (KCode = Keys.Back) _
        Or ((KCode >= Asc("A")) And (KCode <= Asc("Z"))) _
        Or ((KCode >= Asc("a")) And (KCode <= Asc("z")))) Then
            TrapKey = False
        Else
            TrapKey = True
        End If
    End Function
    Private Sub Textbox1_KeyPress(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        ' Asc turns the typed character into its code for TrapKey. Setting Handled to True keeps
        ' that character out of the text box.
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub

    Private Function TrapKey(ByVal KCode As String) As Boolean

        If (((KCode >= Keys.D0) And (KCode <= Keys.D9)) _
        Or (KCode = Keys.Back) _
        Or ((KCode >= Asc("A")) And (KCode <= Asc("Z"))) _
        Or ((KCode >= Asc("a")) And (KCode <= Asc("z")))) _
        Then TrapKey = False Else TrapKey = True

    End Function

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' Clearing the reference first means every click creates a new selection form.
        SelFuncForm = Nothing
        If SelFuncForm Is Nothing Then
            SelFuncForm = New FSelFunc
            SelFuncForm.Show()
            Me.Dispose()
        End If

    End Sub

    Private Sub FNYVin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Both values are cleared first, so a skipped or abandoned entry leaves no VIN behind from
        ' an earlier record.
        StoreCharVal(PrintNYVinVal, "")
        StoreCharVal(SaveNYVinVal, "")

        If GetCharVal(LanguageType) = "SPANISH" Then Label3.Text = "ENTRE NÚMERO DE VIN:"

        If GetCharVal(SavePlateVal) = "NOPLATE" Then
            GetNextForm("")
            Dispose()
        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' A full 17-character VIN or an empty box is accepted at once. Any other length, such as
        ' 12 characters, needs a Yes on the "VIN# OK?" prompt; No returns focus to the box for
        ' editing.
        If TextBox1.Text.Length = 17 Or TextBox1.Text.Length = 0 Then
            Button1.Visible = False
            Me.Refresh()

            StoreCharVal(PrintNYVinVal, TextBox1.Text.ToUpper())
            StoreCharVal(SaveNYVinVal, TextBox1.Text.ToUpper())
            GetNextForm("")
            Dispose()

        Else

        If MsgBox("VIN# OK?", vbYesNo) = vbYes Then
            Button1.Visible = False
            Me.Refresh()
            StoreCharVal(PrintNYVinVal, TextBox1.Text.ToUpper())
            StoreCharVal(SaveNYVinVal, TextBox1.Text.ToUpper())
            GetNextForm("")
            Dispose()
        Else
            TextBox1.Focus()
        End If

        End If

    End Sub

End Class
