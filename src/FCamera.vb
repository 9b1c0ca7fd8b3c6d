''' <summary>
''' Ticket photos: up to three, named slot 1 + "-1.jpg" to "-3.jpg" in \dordalia\pictures, the
''' names FPrintPics, FUploadNow and EraseVoidedPictures look for.
''' </summary>
Public Class FCamera
    ''' <summary>
    ''' Counts YES presses; it numbers each photo file and caps the ticket at three.
    ''' </summary>
    Dim PictureCount As Integer = 0
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Button2.Left = Me.Width - Button2.Width - 5
        BtnNo.Left = Me.Width - BtnNo.Width - 5
        BTNYes.Left = Me.Width - BtnNo.Width - BTNYes.Width - 10
        If Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation <> Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0 Then
            SIPToggle.HideKeyboard()
        End If
        Me.Refresh()
    End Sub

    Private Sub FCamera_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Slot 1 gets this ticket's citation number, which names the photos.
        NextCiteNum.GetNextCitationNumber(0)
        If GetCharVal(LanguageType) = "SPANISH" Then
            Label3.Text = "¿TOMARÁ UNA FOTO?"
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        starter.SelFuncForm = Nothing
        If starter.SelFuncForm Is Nothing Then
            starter.SelFuncForm = New FSelFunc
            starter.SelFuncForm.Show()
            Dispose()
        End If
    End Sub

    Private Sub BTNYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNYes.Click
        PictureCount = PictureCount + 1
        Dim dlg As Microsoft.WindowsMobile.Forms.CameraCaptureDialog
        dlg = New Microsoft.WindowsMobile.Forms.CameraCaptureDialog()
        dlg.DefaultFileName = GetCharVal(PrintCitationVal) + "-" + PictureCount.ToString + ".jpg"
        dlg.Mode = Microsoft.WindowsMobile.Forms.CameraCaptureMode.Still
        If Not Directory.Exists("\dordalia\pictures") Then Directory.CreateDirectory("\dordalia\pictures")
        dlg.InitialDirectory = "\dordalia\pictures"
        dlg.ShowDialog()
        ' After the third picture YES is hidden and NO becomes Next.
        If PictureCount < 3 Then
            Label3.Text = "Another Picture?"
        Else
            BTNYes.Visible = False
            BtnNo.Text = "Next"
            Label3.Text = "3 Picture Maximum"
        End If
    End Sub

    Private Sub BtnNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNo.Click
        BtnNo.Visible = False
        Me.Refresh()
        GetNextForm("")
        Dispose()
    End Sub
End Class
