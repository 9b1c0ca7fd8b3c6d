''' <summary>
''' Last screen of the ticket order: saves the ticket, prints it, offers a second ticket when slot
''' 230 is "YES", then goes to the upload prompt.
''' </summary>
Public Class FPrintForm

    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        BtnNo.Left = Me.Width - BtnNo.Width - 5
        BTNYes.Left = Me.Width - BtnNo.Width - BTNYes.Width - 10
        If Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation <> Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0 Then
            SIPToggle.HideKeyboard()
        End If
        Me.Refresh()
    End Sub

    Private Sub FPrintForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If GetCharVal(LanguageType) = "SPANISH" Then
            Label3.Text = "IMPRIMIENDO BOLETO"
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Stopped first so the ticket is saved and printed once.
        Timer1.Enabled = False
        Me.Refresh()

        SaveTicket.SaveTickFile()
        ' Printing at the end (slot 297 "YES") prints the whole layout; otherwise the section
        ' after the last marker of the order file.
        StoreCharVal(NextPrintVal, "*END")
        If GetCharVal(PrintTicketAtTheEnd) = "YES" Then
            StoreCharVal(PreviousPrintVal, "*START")
        End If
        PrintALittleBit("\dordalia\playout.a")

        If GetCharVal(AllowSecondTicket) = "YES" Then
            If GetCharVal(LanguageType) = "SPANISH" Then
                Label3.Text = "¿SEGUNDO BOLETO?"
            Else
                Label3.Text = "Second Ticket?"
            End If
            BTNYes.Visible = True
            BtnNo.Visible = True
            Me.Refresh()
        Else
            BtnNo_Click(sender, e)
        End If
    End Sub

    Private Sub BTNYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNYes.Click
        BTNYes.Visible = False
        BtnNo.Visible = False
        Me.Refresh()
        StoreCharVal(SecondTicketVal, "YES")
        GetNextForm("ViolateForm")
        Me.Dispose()
    End Sub

    Private Sub BtnNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNo.Click
        BTNYes.Visible = False
        BtnNo.Visible = False
        Me.Refresh()
        UploadNowForm = Nothing
        If UploadNowForm Is Nothing Then
            UploadNowForm = New FUploadNow
            UploadNowForm.Show()
            Me.Dispose()
        End If
    End Sub
End Class
