''' <summary>
''' A one-shot setup form that fetches a fixed set of files from a server and sends back any pending
''' local files. When its timer fires, it probes the primary address and then the alternate one, and
''' records whichever answered in starter.CurrentIpAddress. It then refreshes the boot files, plus
''' the file named after the trimmed PrintBadgeVal value. If ticket.r exists locally,
''' UploadFoundFiles pushes the pending ticket, picture, read and chalk files. Finally it hands
''' control to ProgramFlow.GetNextSetupForm and disposes itself.
''' </summary>
Public Class FGetBoot


    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Keeps Button2 right-aligned with a 5-pixel margin whenever the form changes size.
        Button2.Left = Me.Width - Button2.Width - 5
        ' In any orientation other than Angle0, the soft keyboard is hidden, presumably to leave
        ' room for the form.
        If Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation <> Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0 Then
            SIPToggle.HideKeyboard()
        End If
        Me.Refresh()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer is disabled first so the tick body runs only once, even though the transfers
        ' below block for a long time.
        Timer1.Enabled = False
        Dim lngFileSize As Long = 0
        lngFileSize = HTTPFileTransfer.HTTPGetFileSize("http://" + WorkingStorage.GetCharVal(UploadIPAddress) + "/unload.asp")
        ' A size above zero means the server answered. If neither address answers,
        ' CurrentIpAddress keeps its previous value, and the refreshes below still run.
        If lngFileSize > 0 Then
            starter.CurrentIpAddress = WorkingStorage.GetCharVal(UploadIPAddress)
        Else
            lngFileSize = HTTPFileTransfer.HTTPGetFileSize("http://" + WorkingStorage.GetCharVal(AlternateIPAddress) + "/unload.asp")
            If lngFileSize > 0 Then
                starter.CurrentIpAddress = WorkingStorage.GetCharVal(AlternateIPAddress)
            End If
        End If

        HTTPFileTransfer.RefreshFile("ALLBOOT.A")
        HTTPFileTransfer.RefreshFile("VBOOT.T")
        HTTPFileTransfer.RefreshFile("VIRTPERM.A")
        HTTPFileTransfer.RefreshFile("CUSTOM.A")
        HTTPFileTransfer.RefreshFile("PLAYOUT.A")
        HTTPFileTransfer.RefreshFile("REASON.T")
        HTTPFileTransfer.RefreshFile("PINFO.A")

        SendVitals.UpdateVitals("Refreshing Boot List")
        ' The local copy is removed before it is requested again, so the old file does not remain
        ' under that name.
        If (System.IO.File.Exists("\dordalia\ALL.A")) Then
            System.IO.File.Delete("\dordalia\ALL.A")
        End If
        HTTPFileTransfer.RefreshFile("ALL.A")
        If (System.IO.File.Exists("\dordalia\" & Trim(WorkingStorage.GetCharVal(PrintBadgeVal)) & ".A")) Then
            System.IO.File.Delete("\dordalia\" & Trim(WorkingStorage.GetCharVal(PrintBadgeVal)) & ".A")
        End If
        HTTPFileTransfer.RefreshFile(Trim(WorkingStorage.GetCharVal(PrintBadgeVal)) & ".A")

        ' Uploading starts only when ticket.r is present. When it is absent, other pending files
        ' such as pictures or reads wait for a later run.
        If (System.IO.File.Exists("\dordalia\ticket.r")) Then
            UploadFoundFiles()
        End If

        ' The next form is requested before this form disposes itself, so the setup flow continues
        ' after the form is gone.
        ProgramFlow.GetNextSetupForm()
        Me.Dispose()

    End Sub
    Private Sub UploadFoundFiles()
        Dim blnReturn As Boolean = False
        Dim strWork As String
        Dim lngFileSize As Long = 0
        Dim strCurrentChalkFile As String
        Dim strFileFound As String
        Dim strFileName As String
        strWork = ""
        ' This probe uses connected.asp rather than unload.asp, and it repeats the
        ' primary-then-alternate fallback. Nothing is uploaded unless one of the two addresses
        ' answers.
        lngFileSize = HTTPFileTransfer.HTTPGetFileSize("http://" + WorkingStorage.GetCharVal(UploadIPAddress) + "/connected.asp")
        If lngFileSize > 0 Then
            starter.CurrentIpAddress = WorkingStorage.GetCharVal(UploadIPAddress)
        Else
            lngFileSize = HTTPFileTransfer.HTTPGetFileSize("http://" + WorkingStorage.GetCharVal(AlternateIPAddress) + "/connected.asp")
            If lngFileSize > 0 Then
                starter.CurrentIpAddress = WorkingStorage.GetCharVal(AlternateIPAddress)
            End If
        End If
        If lngFileSize > 0 Then
            GetDate.GetDateTime()
            ' The remote-name suffix is built as unit_date_time and later uppercased. For example,
            ' values "u7", "d1" and "t2" give "u7_d1_t2", so the ticket is uploaded as
            ' TICKU7_D1_T2.R.
            strWork = WorkingStorage.GetCharVal(PrintUnitNumber) + "_" + WorkingStorage.GetCharVal(StampDateVal) + "_" + WorkingStorage.GetCharVal(CheckTimeVal)

            'now upload file
            blnReturn = HTTPFileTransfer.UploadFile("\dordalia\ticket.r", "http://" & starter.CurrentIpAddress.Trim & "/DemoTickets/TICK" & strWork.ToUpper & ".R")
            If (blnReturn = True) Then
                ' Each file is deleted only after its upload returns True, so failed files are
                ' retried on a later run. dordalia.j is sent only after the ticket upload
                ' succeeds, and it is never deleted here.
                System.IO.File.Delete("\dordalia\ticket.r")
                blnReturn = HTTPFileTransfer.UploadFile("\dordalia\dordalia.j", "http://" & starter.CurrentIpAddress.Trim & "/DemoTickets/CLAN" & strWork.ToUpper & ".R")
            End If
            ' The addi, void, hitt, chec and pict uploads run whether or not the ticket upload
            ' succeeded. blnReturn is overwritten by each call.
            blnReturn = HTTPFileTransfer.UploadFile("\dordalia\addi.r", "http://" & starter.CurrentIpAddress.Trim & "/DemoTickets/ADDI" & strWork.ToUpper & ".R")
            If (blnReturn = True) Then
                System.IO.File.Delete("\dordalia\addi.r")
            End If
            blnReturn = HTTPFileTransfer.UploadFile("\dordalia\void.r", "http://" & starter.CurrentIpAddress.Trim & "/DemoTickets/VOID" & strWork.ToUpper & ".R")
            If (blnReturn = True) Then
                System.IO.File.Delete("\dordalia\void.r")
            End If
            blnReturn = HTTPFileTransfer.UploadFile("\dordalia\hitt.r", "http://" & starter.CurrentIpAddress.Trim & "/DemoTickets/HITT" & strWork.ToUpper & ".R")
            If (blnReturn = True) Then
                System.IO.File.Delete("\dordalia\hitt.r")
            End If

            blnReturn = HTTPFileTransfer.UploadFile("\dordalia\chec.r", "http://" & starter.CurrentIpAddress.Trim & "/DemoTickets/CHEC" & strWork.ToUpper & ".R")
            If (blnReturn = True) Then
                System.IO.File.Delete("\dordalia\chec.r")
            End If
            blnReturn = HTTPFileTransfer.UploadFile("\dordalia\pict.r", "http://" & starter.CurrentIpAddress.Trim & "/DemoTickets/PICT" & strWork.ToUpper & ".R")
            If (blnReturn = True) Then
                System.IO.File.Delete("\dordalia\pict.r")

            End If
            If System.IO.Directory.Exists("\dordalia\pictures") Then

                ' Each .jpg file is sent in binary mode to a pictures subfolder under its own file
                ' name, and it is deleted only if that upload succeeds.
                Dim PictArray() As String = System.IO.Directory.GetFiles("\dordalia\pictures", "*.jpg")
                For Each fname As String In PictArray
                    strFileFound = System.IO.Path.GetFileName(fname)
                    blnReturn = HTTPFileTransfer.UploadFileBinary("\dordalia\pictures\" & strFileFound, "http://" & starter.CurrentIpAddress.Trim & "/DemoTickets/pictures/" & strFileFound)
                    If (blnReturn = True) Then
                        System.IO.File.Delete("\dordalia\pictures\" & strFileFound)
                    End If
                Next
            End If
            If System.IO.Directory.Exists("\dordalia") Then
                Label3.Text = "Uploading Read(s)"
                ' Refresh repaints the label before the upload loop blocks the UI thread.
                Me.Refresh()
                ' The dl*.r read files keep their local names on the server.
                Dim RArray() As String = System.IO.Directory.GetFiles("\dordalia\", "dl*.r")
                For Each fname As String In RArray
                    strFileFound = System.IO.Path.GetFileName(fname)
                    blnReturn = HTTPFileTransfer.UploadFileBinary("\dordalia\" & strFileFound, "http://" & starter.CurrentIpAddress.Trim & "/DemoTickets/" & strFileFound)
                    If (blnReturn = True) Then
                        System.IO.File.Delete("\dordalia\" & strFileFound)
                    End If
                Next
            End If

            ' The chalk file named after values 282 and 218 alone is skipped and kept. Every other
            ' CHAL* file is sent under its own name.
            strCurrentChalkFile = "CHAL" + WorkingStorage.GetCharVal(PrintUnitNumber) + "_" + WorkingStorage.GetCharVal(StampDateVal) + ".R"

            For Each fname As String In System.IO.Directory.GetFiles("\dordalia", "CHAL*")
                strFileFound = System.IO.Path.GetFileName(fname)

                strFileName = "\dordalia\" & strFileFound
                ' The comparison uses the exact string, so a file whose name differs only in
                ' letter case from strCurrentChalkFile is still uploaded.
                If (strFileFound <> strCurrentChalkFile) Then
                    blnReturn = HTTPFileTransfer.UploadFileBinary(strFileName, "http://" & starter.CurrentIpAddress.Trim & "/DemoTickets/" & strFileFound)
                    If (blnReturn = True) Then
                        System.IO.File.Delete("\dordalia\" & strFileFound)
                    End If
                End If
            Next
            lngFileSize = HTTPFileTransfer.HTTPGetFileSize("http://" & starter.CurrentIpAddress.Trim & "/unload.asp")
        End If
    End Sub

    Private Sub Label2_ParentChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.ParentChanged

    End Sub

    Private Sub FGetBoot_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
