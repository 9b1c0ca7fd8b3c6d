Public Class FTicketPrompt
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Button2.Left = Me.Width - Button2.Width - 5
        BtnNo.Left = Me.Width - BtnNo.Width - 5
        BTNYes.Left = Me.Width - BTNYes.Width - BtnNo.Width - 10
        If Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation <> Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0 Then
            SIPToggle.HideKeyboard()
        End If
        Refresh()
    End Sub

    ''' <summary>
    ''' Enter on the reason box answers NO with that reason.
    ''' </summary>
    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, ByVal e As System.EventArgs) As Boolean
        If KCode = Keys.Enter Then  'CR
            TrapKey = True
            BtnNo_Click(sender, e)
        Else
            TrapKey = False
        End If
    End Function

    Private Sub Textbox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub

    Private Sub FTicketPrompt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If WorkingStorage.GetCharVal(LanguageType) = "SPANISH" Then
            Label3.Text = "¿Emitir boleto?"
        End If
        TextBox2.Focus()
    End Sub

    ''' <summary>
    ''' YES starts the ticket flow from the top of TICORDER.A; slot 156 YES lets the meter screen
    ''' take the space number.
    ''' </summary>
    Private Sub BTNYes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNYes.Click
        BtnNo.Visible = False
        BTNYes.Visible = False
        Refresh()
        StoreCharVal(HBoxFlowVal, "YES")
        StoreCharVal(MenuProgramVal, "TICKET")
        StoreLongVal(CurrentTicOrderVal, 0)
        GetNextForm("")
        Dispose()
    End Sub

    ''' <summary>
    ''' NO needs one of the reasons FHonorLot writes over the space's status when it reloads.
    ''' Slot 156 is cleared so it carries on from the next space.
    ''' </summary>
    Private Sub BtnNo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnNo.Click
        Dim Reason As String = TextBox2.Text.ToUpper
        If Reason = "M" Or Reason = "O" Or Reason = "B" Or Reason = "Z" Or Reason = "1" Then
            BtnNo.Visible = False
            BTNYes.Visible = False
            Refresh()
            StoreCharVal(HBoxReasonVal, Reason)
            StoreCharVal(HBoxFlowVal, "")
            HonorLotForm = Nothing
            If HonorLotForm Is Nothing Then
                HonorLotForm = New FHonorLot
                HonorLotForm.Show()
                Dispose()
            End If
        Else
            MsgBox("Reason Required.")
            TextBox2.SelectAll()
            TextBox2.Focus()
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        SelFuncForm = Nothing
        If SelFuncForm Is Nothing Then
            SelFuncForm = New FSelFunc
            SelFuncForm.Show()
            Dispose()
        End If
    End Sub
End Class
