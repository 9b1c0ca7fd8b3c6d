' Sends the stored honor box data to the server at the current IP address over HTTP, and the
' Timer1 tick starts this once. It first checks that the server answers, then uploads the .HON
' files, the .RTE files and the JPG photos, deleting each local file once its upload succeeds. Any
' failed data file shows a retry message and Button1, which runs the same upload again. Files that
' failed are still on disk, so a retry picks them up. The form moves on to function selection only
' when every data file was sent.
Imports System.IO
Public Class FHBoxUpload

    Private Sub FHBoxUpload_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.Text = "Lot # " + WorkingStorage.GetCharVal(SaveHBoxCodeVal)
    End Sub
    Private Sub UploadHonorbox()
        Dim ResultFile As String
        Dim Success As Boolean = False
        Dim UpLoadFileSize As Long = 0
        Dim FileSize As Integer = 0
        Dim PhotoFilename As String = ""
        Me.Refresh()
        ' A size of zero or less for the probe page means the server could not be reached, and
        ' nothing is uploaded.
        UpLoadFileSize = HTTPFileTransfer.HTTPGetFileSize("http://" + starter.CurrentIpAddress.Trim + "/demotickets/whbox/Honorbox.htm")
        If UpLoadFileSize <= 0 Then
            Label3.Text = "Unable to connect"
            Label2.Text = "for upload."
            Label1.Text = "Please Retry"
            Button1.Visible = True
            Me.Refresh()
            Return
        End If
        ' If this folder is missing, the method ends with no message and the form stays open.
        If Directory.Exists("\dordalia\WHBox") Then
            Dim GoodUpload As Boolean = True
            Dim MyFile As String
            For Each FileName As String In Directory.GetFiles("\dordalia\WHBox\", "*.HON")
                MyFile = System.IO.Path.GetFileName(FileName)
                Success = HTTPFileTransfer.UploadFile("\dordalia\WHBox\" + MyFile, _
                                                      "http://" + starter.CurrentIpAddress.Trim + "/DemoTickets/WHBox/" + MyFile)
                ' A failed .HON upload is tried a second time before it counts as a failure.
                If Not Success Then
                    Success = HTTPFileTransfer.UploadFile("\dordalia\WHBox\" + MyFile, _
                                        "http://" + starter.CurrentIpAddress.Trim + "/DemoTickets/WHBox/" + MyFile)
                End If
                ' A file is deleted only after a successful upload, so failed files stay for the
                ' next try.
                If Success Then
                    File.Delete("\dordalia\WHBox\" + MyFile)
                Else
                    Label3.Text = "Unable to connect"
                    Label2.Text = "for upload."
                    Label1.Text = "Please Retry"
                    Button1.Visible = True
                    Me.Refresh()
                    GoodUpload = False
                End If
            Next

            ' .RTE files get a single attempt, with no second try.
            For Each FileName As String In Directory.GetFiles("\dordalia\WHBox\", "*.RTE")
                MyFile = System.IO.Path.GetFileName(FileName)
                Success = HTTPFileTransfer.UploadFile("\dordalia\WHBox\" + MyFile, _
                                                        "http://" + starter.CurrentIpAddress.Trim + "/DemoTickets/WHBox/" + MyFile)
                If Success Then
                    File.Delete("\dordalia\WHBox\" + MyFile)
                Else
                    Label3.Text = "Unable to connect"
                    Label2.Text = "for upload."
                    Label1.Text = "Please Retry"
                    Button1.Visible = True
                    Me.Refresh()
                    GoodUpload = False
                End If
            Next

            'Uploading Pictures
            If Directory.Exists("\dordalia\pictures\whbox") Then
                Dim PhotoFile As String
                ' Photos go to a different server folder. A failed photo stays on disk but does
                ' not clear GoodUpload or block moving on.
                For Each FileName As String In Directory.GetFiles("\dordalia\pictures\whbox", "*.JPG")
                    PhotoFile = System.IO.Path.GetFileName(FileName)

                    Success = HTTPFileTransfer.UploadFileBinary("\dordalia\pictures\whbox\" + PhotoFile, _
                                        "http://" + starter.CurrentIpAddress.Trim + "/DemoTickets/" + PhotoFile)
                    If Success Then
                        File.Delete("\dordalia\pictures\whbox\" + PhotoFile)
                    End If
                Next
                ' The unload page is requested only when the local photo folder exists, after the
                ' photo pass.
                UpLoadFileSize = HTTPFileTransfer.HTTPGetFileSize("http://" + starter.CurrentIpAddress.Trim + _
                                                                  "/unload.asp")
            End If

            ' GoodUpload is false when any .HON or .RTE file failed, and then the form stays with
            ' the retry button showing.
            If GoodUpload Then
                starter.SelFuncForm = Nothing
                If starter.SelFuncForm Is Nothing Then
                    starter.SelFuncForm = New FSelFunc
                    starter.SelFuncForm.Show()
                    Dispose()

                End If

            End If
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The retry button is hidden while the upload runs and shown again by any failure path.
        Button1.Visible = False
        Me.Refresh()
        UploadHonorbox()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer is switched off first, so the automatic upload runs only once per form.
        Timer1.Enabled = False
        UploadHonorbox()
    End Sub

End Class
