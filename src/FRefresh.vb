Public Class FRefresh

    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' The soft keyboard is hidden whenever the screen is not in its default orientation.
        If Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation <> Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0 Then
            SIPToggle.HideKeyboard()
        End If
        Me.Refresh()
    End Sub

    Private Sub FRefresh_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If GetCharVal(LanguageType) = "SPANISH" Then
            Label3.Text = "ACTUALIZANDO"
            Label2.Text = "ESPERE..."
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer turns itself off first so the refresh runs only once, after the form is shown.
        Timer1.Enabled = False
        Me.Refresh()

        ' The same files FGetBoot refreshes at setup.
        HTTPFileTransfer.RefreshFile("ALLBOOT.A")
        HTTPFileTransfer.RefreshFile("VBOOT.T")
        HTTPFileTransfer.RefreshFile("VIRTPERM.A")
        HTTPFileTransfer.RefreshFile("CUSTOM.A")
        HTTPFileTransfer.RefreshFile("PLAYOUT.A")
        HTTPFileTransfer.RefreshFile("REASON.T")
        HTTPFileTransfer.RefreshFile("PINFO.A")
        HTTPFileTransfer.RefreshFile("ALL.A")
        HTTPFileTransfer.RefreshFile(Trim(WorkingStorage.GetCharVal(PrintBadgeVal)) & ".A")
        ReadCustomLayout()

        ' This exact text keeps UpdateVitals from opening this screen again.
        SendVitals.UpdateVitals("Attempting Refresh")

        ' From the REFRESH menu entry it goes back to the menu; opened by UpdateVitals it only
        ' goes away, and the screen that opened it goes on.
        If WorkingStorage.GetCharVal(MenuProgramVal) = "REFRESH" Then
            SelFuncForm = Nothing
            If SelFuncForm Is Nothing Then
                SelFuncForm = New FSelFunc
                SelFuncForm.Show()
            End If
        End If
        Me.Dispose()
    End Sub
End Class
