''' <summary>
''' Collects a beat value, or a DJ number for the READING client, prefilled from PrintBeatVal. On OK
''' it stores the value upper-cased, calls GetNextForm with an empty argument and disposes the form.
''' Enter in the text box runs the OK handler. Unlike the badge form, this form accepts and stores
''' an empty entry.
''' </summary>
Public Class FBeat

    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5

        ' =====================================================================
        ' Hide Keyboard if exists */
        If Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation <> _
            Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0 Then
            SIPToggle.HideKeyboard()
        End If
        ' Else, do nothing */
        ' =====================================================================
        Refresh()
    End Sub
    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, ByVal e As EventArgs) As Boolean
        'On TouchScreen, Pressing the "enter" key performs no action. the "enter" =13 code must be trap
        Select Case KCode
            Case Keys.Enter
                TrapKey = True
                Button1_Click(sender, e) '"ok"
            Case Else
                TrapKey = False
        End Select
    End Function
    Private Sub Textbox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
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
    Private Sub FBeat_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The label is set in this order: Spanish, READING, then BeatMessage after the prefill, so
        ' a non-empty BeatMessage overrides both earlier texts.
        If GetCharVal(LanguageType) = "SPANISH" Then : Label3.Text = "ENTRE RONDA:" : End If
        If GetCharVal(ClientName) = "READING" Then : Label3.Text = "DJ (1-6):" : End If
        TextBox2.Text = GetCharVal(PrintBeatVal)
        TextBox2.SelectAll()
        TextBox2.Focus()
        If GetCharVal(BeatMessage) <> "" Then : Label3.Text = GetCharVal(BeatMessage) : End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' Only the READING client gets a range check, and an empty box skips it.
        If GetCharVal(ClientName) = "READING" Then
            'Need to verify if DJ number enter is 1-6 otherwise error message      
            If TextBox2.Text <> "" Then
                ' Val reads the leading number: "3" passes, "7" fails, "x" gives 0 and fails, and
                ' "2a" reads as 2 and passes.
                If Val(TextBox2.Text) < 1 Or Val(TextBox2.Text) > 6 Then
                    MsgBox("Invalid DJ (1-6) only.")
                    TextBox2.SelectAll()
                    TextBox2.Focus()
                    Exit Sub
                End If
            End If
        End If
        ' This runs only after validation, so a rejected entry leaves OK usable.
        Button1.Visible = False
        Refresh()
        StoreCharVal(PrintBeatVal, TextBox2.Text.ToUpper)
        GetNextForm("")
        Me.Dispose()

    End Sub
End Class
