''' <summary>
''' Fee screen of the ticket and IOU orders. The fee goes to slot 158 as "0.00" text; it is
''' printed as "Fee: $" and added to the fines at print time.
''' </summary>
Public Class FAddFee
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5
        If Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation <> _
            Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0 Then
            SIPToggle.HideKeyboard()
        End If
        Refresh()
    End Sub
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

    Private Sub FAddFee_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If GetCharVal(LanguageType) = "SPANISH" Then
            Label3.Text = "CARGO:"
        End If
        ' A message in slot 403 (CUSTOM.A) overrides both captions.
        If GetCharVal(AddFeeMessage) <> "" Then
            Label3.Text = GetCharVal(AddFeeMessage)
        End If
        TextBox2.Text = GetCharVal(PrintFeeVal)
        TextBox2.SelectAll()
        TextBox2.Focus()
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        SelFuncForm = Nothing
        If SelFuncForm Is Nothing Then
            SelFuncForm = New FSelFunc
            SelFuncForm.Show()
            Me.Dispose()
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Button1.Visible = False
        Refresh()
        ' An empty entry is stored as 0.00.
        StoreCharVal(PrintFeeVal, Format(Val(TextBox2.Text), "0.00"))
        If GetCharVal(MenuProgramVal) = "PARKIOU" Then
            GetNextIOUForm()
        Else
            GetNextForm("")
        End If
        Me.Dispose()
    End Sub
End Class
