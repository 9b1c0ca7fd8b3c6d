' Runs the photo step for an honor box: each Yes press opens the camera dialog to save one still
' JPG, and after five pictures the Yes button is hidden and No reads "Next". The photo count is
' held on the form, so it starts at zero for each new form. No opens the honor box cash form and
' Button2 returns to the function selection form; each of them disposes this form.
Imports System.IO
Public Class FHBoxPhotos
    Dim PictureCount As Integer = 0
    ''' <summary>
    ''' Keeps BtnNo and Button2 flush with the right edge and puts BTNYes just to the left of BtnNo.
    ''' </summary>
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Button2.Left = Me.Width - Button2.Width - 5
        BtnNo.Left = Me.Width - BtnNo.Width - 5
        BTNYes.Left = Me.Width - BtnNo.Width - BTNYes.Width - 10
        If Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation <> Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0 Then
            SIPToggle.HideKeyboard()
        End If
        Me.Refresh()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' The field is cleared first, so the check below always passes and a new selection form is
        ' shown every time.
        starter.SelFuncForm = Nothing
        If starter.SelFuncForm Is Nothing Then
            starter.SelFuncForm = New FSelFunc
            starter.SelFuncForm.Show()
            Dispose()
        End If

    End Sub

    Private Sub BTNYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNYes.Click
        GetDate.GetDateTime()
        ' The count is raised before the name is built, so the first picture ends in "-1" and the
        ' fifth in "-5".
        PictureCount = PictureCount + 1
        Dim dlg As Microsoft.WindowsMobile.Forms.CameraCaptureDialog
        ' The name joins "HBOX", the saved box code, the stamp date and the check time with "_",
        ' then "-" and the count, e.g. "HBOX" + code + "_" + date + "_" + time + "-2.JPG".
        Dim Picturefile = "HBOX" + WorkingStorage.GetCharVal(SaveHBoxCodeVal) + "_" + WorkingStorage.GetCharVal(StampDateVal) _
                                            + "_" + WorkingStorage.GetCharVal(CheckTimeVal) + "-" + PictureCount.ToString + ".JPG"

        dlg = New Microsoft.WindowsMobile.Forms.CameraCaptureDialog()
        dlg.DefaultFileName = Picturefile
        dlg.Mode = Microsoft.WindowsMobile.Forms.CameraCaptureMode.Still
        If Not Directory.Exists("\dordalia\pictures\whbox") Then Directory.CreateDirectory("\dordalia\pictures\whbox")
        dlg.InitialDirectory = "\dordalia\pictures\whbox"
        dlg.ShowDialog()
        dlg.Dispose()
        ' After the fifth picture the count is 5, so Yes is hidden and no more pictures can be
        ' taken on this form.
        If PictureCount < 5 Then
            Label3.Text = "Another Honorbox"
            Label1.Text = "Picture?"
        Else
            BTNYes.Visible = False
            BtnNo.Text = "Next"
            Label3.Text = "5 Picture Maximum"
            Label1.Text = ""
        End If
        SIPToggle.ShowKeyboard()
    End Sub

    Private Sub BtnNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNo.Click
        starter.HonorCashForm = Nothing
        If starter.HonorCashForm Is Nothing Then
            starter.HonorCashForm = New FHonorCash
            starter.HonorCashForm.Show()
        End If
        Dispose()
    End Sub

    Private Sub FHBoxPhotos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Private Sub FHBoxPhotos_Paint(ByVal sender As System.Object, _
    ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        ' The keyboard is hidden on every repaint, but only on these two phone models.
        If (WorkingStorage.GetCharVal(PhoneModelVal) = "HTC Touch Pro2" Or WorkingStorage.GetCharVal(PhoneModelVal) = "T-Mobile_Rhodium") Then
            SIPToggle.HideKeyboard()
        End If

    End Sub
End Class
