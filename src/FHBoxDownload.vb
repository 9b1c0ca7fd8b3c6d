Public Class FHBoxDownload

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Stopped first so the download runs once, after the form has painted.
        Timer1.Enabled = False
        Me.Refresh()
        ' The lot's day file as FHBoxUpload last sent it, named as slot 257 names it. When the
        ' server has none, any local file stays as it is.
        Dim HonorFile As String = Trim(GetCharVal(SaveHBoxCodeVal)) + "_" + GetCharVal(StampDateVal) + ".HON"
        HTTPFileTransfer.DownloadFile("\dordalia\WHBox\" + HonorFile, "http://" + starter.CurrentIpAddress.Trim + "/DemoTickets/WHBox/" + HonorFile)
        GetNextRatesForm()
        Me.Dispose()
    End Sub
End Class
