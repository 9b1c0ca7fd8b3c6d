''' <summary>
''' Asks, in the IOU order, whether to photograph the plate. Yes hides both buttons, draws a
''' citation number and opens the still camera on citation + "-3.jpg" in \dordalia\pictures,
''' creating the folder if needed. No skips the camera. Both paths end in GetNextIOUForm and dispose
''' this form. The dialog's result is never checked. The "-3" suffix keeps this photo's name apart
''' from the license photo's "-2" that FCameraDL uses.
''' </summary>
Public Class FCameraPlate
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Button2.Left = Me.Width - Button2.Width - 5
        BtnNo.Left = Me.Width - BtnNo.Width - 5
        BTNYes.Left = Me.Width - BtnNo.Width - BTNYes.Width - 10
        ' Any orientation other than Angle0 hides the soft keyboard; Angle0 leaves it as it is.
        If Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation <> Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0 Then
            SIPToggle.HideKeyboard()
        End If
        Me.Refresh()
    End Sub

    Private Sub FCameraPlate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If WorkingStorage.GetCharVal(LanguageType) = "SPANISH" Then
            Label3.Text = "Tomar una foto de"
            Label1.Text = "la placa?"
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
        ' Hidden before the camera opens, so a second press cannot start another capture.
        BTNYes.Visible = False
        BtnNo.Visible = False
        Refresh()
        ' Slot 1 gets this IOU's citation number, which names the photo; "-1.jpg" is the
        ' signature.
        NextCiteNum.GetNextCitationNumber(0)
        Dim dlg As Microsoft.WindowsMobile.Forms.CameraCaptureDialog
        dlg = New Microsoft.WindowsMobile.Forms.CameraCaptureDialog()
        dlg.DefaultFileName = WorkingStorage.GetCharVal(PrintCitationVal) + "-3.jpg"
        dlg.Mode = Microsoft.WindowsMobile.Forms.CameraCaptureMode.Still
        If Not Directory.Exists("\dordalia\pictures") Then Directory.CreateDirectory("\dordalia\pictures")
        dlg.InitialDirectory = "\dordalia\pictures"
        dlg.ShowDialog()
        GetNextIOUForm()
        Dispose()
    End Sub

    Private Sub BtnNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNo.Click
        BTNYes.Visible = False
        BtnNo.Visible = False
        Refresh()
        GetNextIOUForm()
        Dispose()
    End Sub
End Class
