' Takes a plate number and searches the boot list with a string built from "|", the SaveStateVal
' value and the upper-cased plate. Before each search the plate is stored under PrintPlateVal.
' While typing, each change searches with GetBootList's second argument 0 and opens the details
' form only on a result of 2. Enter or Button1 searches with 1, opens details for any non-zero
' result, and returns to the selection form on 0. Cancel also returns to the selection form.
Imports Microsoft.WindowsCE.Forms


Public Class FBoot


    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Right-aligns both buttons, stretches the text box to the form width minus 7 pixels, and
        ' hides the soft keyboard when the screen is rotated.
        Me.Button2.Left = Me.Width - Me.Button2.Width - 5
        Me.Button1.Left = Me.Width - Me.Button1.Width - 5
        Me.TextBox1.Width = Me.Width - 7
        If SystemSettings.ScreenOrientation <> ScreenOrientation.Angle0 Then
            SIPToggle.HideKeyboard()
        End If
        Me.Refresh()
    End Sub

    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, ByVal e As System.EventArgs) As Boolean
        ' Same filter as the body form, except that space is not in the allowed set and is
        ' swallowed. Enter submits, while digits, backspace and ASCII letters pass through.
        If KCode = Keys.Enter Then
            TrapKey = True
            Button1_Click(sender, e)
        ElseIf (KCode >= Keys.D0 And KCode <= Keys.D9) Or KCode = Keys.Back Or (KCode >= 65 And KCode <= 90) Or (KCode >= 97 And KCode <= 122) Then
            TrapKey = False
        Else 'leave just in case a key needs to get trapped
            TrapKey = True
        End If

    End Function

    Private Sub Textbox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        ' Asc supplies the character code that TrapKey compares.
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub


    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Cancel drops the current plate entry and shows a new selection form before disposing
        ' this one.
        SelFuncForm = Nothing
        If SelFuncForm Is Nothing Then
            SelFuncForm = New FSelFunc
            SelFuncForm.Show()
            Me.Dispose()
        End If
    End Sub

    Private Sub FBoot_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If GetCharVal(LanguageType) = "SPANISH" Then
            Me.Label3.Text = "NÚMERO DE TABLILLA:"
        End If

        Me.TextBox1.Focus()
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        'set boot list to find plate then jump to details
        Dim BootListResult As Integer = 0
        Dim Bootlist As String = ""
        Bootlist = Me.TextBox1.Text
        ' Only non-empty text is searched. Bootlist is then rebuilt, e.g. state value 5 and typed
        ' abc1 give "|5ABC1".
        If Bootlist.Length > 0 Then
            Bootlist = "|"
            Bootlist += GetCharVal(SaveStateVal)      'Parm code (usually 5)
            Bootlist += Me.TextBox1.Text.ToUpper
            ' The plate is stored on every keystroke, so the latest value is already saved before
            ' any jump to details.
            StoreCharVal(PrintPlateVal, Me.TextBox1.Text.ToUpper)
            BootListResult = GetBootList(Bootlist, 0, 1)
            ' Any result other than 2 keeps the user on this form to continue typing.
            If BootListResult = 2 Then
                DetailsForm = Nothing
                If DetailsForm Is Nothing Then
                    DetailsForm = New FDetails
                    DetailsForm.Show()
                    Me.Dispose()
                End If
            End If
        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        'set boot list
        If Me.TextBox1.Text <> "" Then
            ' The button is hidden and the form repainted before the search runs; empty text does
            ' nothing.
            Button1.Visible = False
            Me.Refresh()
            Dim BootListResult As Integer = 0
            Dim Bootlist As String = ""

            Bootlist = "|" + GetCharVal(SaveStateVal) + Me.TextBox1.Text.ToUpper      'Parm code (usually 5)
            StoreCharVal(PrintPlateVal, Me.TextBox1.Text.ToUpper)

            ' An explicit submit passes 1, and unlike the typing path, any non-zero result
            ' proceeds to details.
            BootListResult = GetBootList(Bootlist, 1, 1)
            If BootListResult = 0 Then
                ' A result of 0 reports the failure and sends the user back to the selection form.
                MsgBox("UNABLE TO SEARCH BOOT LIST")
                SelFuncForm = Nothing
                If SelFuncForm Is Nothing Then
                    SelFuncForm = New FSelFunc
                    SelFuncForm.Show()
                    Me.Dispose()
                End If
            Else
                DetailsForm = Nothing
                If DetailsForm Is Nothing Then
                    DetailsForm = New FDetails
                    DetailsForm.Show()
                    Me.Dispose()
                End If
            End If
        End If
    End Sub
End Class
