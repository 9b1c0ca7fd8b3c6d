' Uploads the unit's pending ticket, report, picture, read and CHAL files to the server's
' DemoTickets area once Timer1 fires, then moves to the next IOU form. A probe of connected.asp on
' the primary address, then the alternate, picks CurrentIpAddress; with no positive size from
' either, nothing is sent. Each local file is deleted only when its own upload reports success, so
' failed files stay for a later run. After the transfers, unload.asp is requested.
Imports System.IO
Imports System
Public Class FIOUUpload

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

    End Sub

    Private Sub UploadIOUFiles()
        Dim ReportFileName As String
        Dim Syncd As Boolean = False
        Dim FileSize As Long = 0

        ReportFileName = ""
        Button1.Visible = False

        Label3.Text = "Connecting..."
        Me.Refresh()

        'check IP 1
        FileSize = HTTPFileTransfer.HTTPGetFileSize("http://" + GetCharVal(UploadIPAddress) + "/connected.asp")
        ' A size above zero counts as connected; CurrentIpAddress changes only on a successful
        ' probe, and when both probes fail the upload block below is skipped.
        If FileSize > 0 Then
            CurrentIpAddress = GetCharVal(UploadIPAddress)
        Else
            'check IP 2
            FileSize = HTTPFileTransfer.HTTPGetFileSize("http://" + GetCharVal(AlternateIPAddress) + "/connected.asp")
            If FileSize > 0 Then
                CurrentIpAddress = GetCharVal(AlternateIPAddress)
            End If
        End If

        'if the returned file size is > 0 the we are connected so upload
        If FileSize > 0 Then
            GetDateTime()
            ' The shared suffix is unit, stamp date and check time joined by underscores; with
            ' unit "U1" the ticket goes to TICKU1_<date>_<time>.R, and the other report files
            ' reuse the same suffix with their own prefixes.
            ReportFileName = GetCharVal(PrintUnitNumber) + "_" + GetCharVal(StampDateVal) + "_" + GetCharVal(CheckTimeVal)
            Label3.Text = "Uploading Ticket"
            Me.Refresh()
            Dim UploadSourceFile As String = "\dordalia\ticket.r"
            Dim UploadDestUrl As String = "http://" & CurrentIpAddress.Trim & "/DemoTickets/TICK" & ReportFileName.ToUpper & ".R"
            Dim MyFile As String
            Dim MyFileName As String
            Dim FileName As String
            ' Syncd is overwritten by every transfer, so each check sees only the upload just
            ' before it.
            Syncd = HTTPFileTransfer.UploadFile(UploadSourceFile, UploadDestUrl)
            ' dordalia.j is sent only after the ticket upload succeeds, and it is not deleted
            ' here.
            If Syncd = True Then
                File.Delete("\dordalia\ticket.r")
                Dim UploadSourceFilej As String = "\dordalia\dordalia.j"
                Dim UploadDestUrlj As String = "http://" & CurrentIpAddress.Trim & "/DemoTickets/CLAN" & ReportFileName.ToUpper & ".R"
                Syncd = HTTPFileTransfer.UploadFile(UploadSourceFilej, UploadDestUrlj)
            End If

            ' The addi, void, hitt, chec and pict uploads run whatever the ticket upload returned;
            ' each file's deletion depends only on its own result.
            Dim UploadSourceFilea As String = "\dordalia\addi.r"
            Dim UploadDestUrlaa As String = "http://" & CurrentIpAddress.Trim & "/DemoTickets/ADDI" & ReportFileName.ToUpper & ".R"
            Syncd = HTTPFileTransfer.UploadFile(UploadSourceFilea, UploadDestUrlaa)
            If Syncd = True Then
                File.Delete("\dordalia\addi.r")
            End If

            Dim UploadSourceFileb As String = "\dordalia\void.r"
            Dim UploadDestUrlbb As String = "http://" & CurrentIpAddress.Trim & "/DemoTickets/VOID" & ReportFileName.ToUpper & ".R"
            Syncd = HTTPFileTransfer.UploadFile(UploadSourceFileb, UploadDestUrlbb)
            If Syncd = True Then
                File.Delete("\dordalia\void.r")
            End If

            Dim UploadSourceFilec As String = "\dordalia\hitt.r"
            Dim UploadDestUrlcc As String = "http://" & CurrentIpAddress.Trim & "/DemoTickets/HITT" & ReportFileName.ToUpper & ".R"
            Syncd = HTTPFileTransfer.UploadFile(UploadSourceFilec, UploadDestUrlcc)
            If Syncd = True Then
                File.Delete("\dordalia\hitt.r")
            End If

            Dim UploadSourceFiled As String = "\dordalia\chec.r"
            Dim UploadDestUrldd As String = "http://" & CurrentIpAddress.Trim & "/DemoTickets/CHEC" & ReportFileName.ToUpper & ".R"
            Syncd = HTTPFileTransfer.UploadFile(UploadSourceFiled, UploadDestUrldd)
            If Syncd = True Then
                File.Delete("\dordalia\chec.r")
            End If

            Dim UploadSourceFilee As String = "\dordalia\pict.r"
            Dim UploadDestUrlee As String = "http://" & CurrentIpAddress.Trim & "/DemoTickets/PICT" & ReportFileName.ToUpper & ".R"
            Syncd = HTTPFileTransfer.UploadFile(UploadSourceFilee, UploadDestUrlee)
            If Syncd = True Then
                File.Delete("\dordalia\pict.r")
            End If

            If System.IO.Directory.Exists("\dordalia\pictures") = True Then
                Label3.Text = "Uploading Picture(s)"
                Me.Refresh()
                ' Only .jpg files are taken, sent with UploadFileBinary under their own names in a
                ' pictures subfolder on the server.
                Dim aryFiles As String() = Directory.GetFiles("\dordalia\pictures", "*.jpg")
                For Each MyFile In aryFiles
                    MyFileName = System.IO.Path.GetFileName(MyFile)
                    Syncd = HTTPFileTransfer.UploadFileBinary("\dordalia\pictures\" + MyFileName, "http://" & CurrentIpAddress.Trim & "/DemoTickets/pictures/" + MyFileName)
                    If Syncd = True Then
                        File.Delete("\dordalia\pictures\" + MyFileName)
                    End If
                Next
            End If


            If System.IO.Directory.Exists("\dordalia") = True Then
                Label3.Text = "Uploading Read(s)"
                Me.Refresh()
                ' The dl*.r pattern picks up read-history files such as the
                ' DL-<citation>-<plate>-<state>.r files FIOUPrint writes; each keeps its own name
                ' on the server instead of the report suffix.
                Dim MdirectoryFiles As String() = Directory.GetFiles("\dordalia\", "dl*.r")
                For Each MyFile In MdirectoryFiles
                    MyFileName = System.IO.Path.GetFileName(MyFile)
                    Syncd = HTTPFileTransfer.UploadFile("\dordalia\" + MyFileName, "http://" & CurrentIpAddress.Trim & "/DemoTickets/" + MyFileName)
                    If Syncd = True Then
                        File.Delete("\dordalia\" + MyFileName)
                    End If
                Next
            End If

            ' The CHAL file named from the current slots 282 and 218 is skipped. Every other CHAL
            ' file is uploaded under its own name.
            FileName = "CHAL" + GetCharVal(PrintUnitNumber) + "_" + GetCharVal(StampDateVal) + ".R"
            ' Remaining CHAL files go with UploadFileBinary and are deleted only after a
            ' successful transfer.
            Dim arrayFiles As String() = Directory.GetFiles("\dordalia", "CHAL*")
            For Each MyFile In arrayFiles
                MyFileName = System.IO.Path.GetFileName(MyFile)
                If MyFileName <> FileName Then
                    Dim UploadSourceFilef As String = "\dordalia\" & MyFileName
                    Dim UploadDestUrlff As String = "http://" & CurrentIpAddress.Trim & "/DemoTickets/" & MyFileName
                    Syncd = HTTPFileTransfer.UploadFileBinary(UploadSourceFilef, UploadDestUrlff)
                    If Syncd = True Then
                        File.Delete("\dordalia\" & MyFileName)
                    End If
                End If

            Next

            ' The size returned here is stored but not checked further.
            FileSize = HTTPFileTransfer.HTTPGetFileSize("http://" & CurrentIpAddress.Trim & "/unload.asp")

        End If


    End Sub


    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Disabled first so the upload runs once; the next IOU form opens whether or not the
        ' uploads succeeded.
        Timer1.Enabled = False
        UploadIOUFiles()
        GetNextIOUForm()
        Dispose()

    End Sub
End Class
