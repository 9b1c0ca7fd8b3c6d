' Shows a prompt that asks whether to upload pending records now, with the count of non-empty
' lines in the ticket file shown as pending tickets. The y/n keys and the two buttons lead to the
' same choices. Yes (Button2) runs UploadFiles and then shows FSelFunc. If a "-1.jpg" picture
' exists for the current citation, either button instead stores "UPLOAD" or "LEAVEHERE" in
' UploadCitationsNowVal and opens FPrintPics. UploadFiles probes the primary and then the
' alternate address, stores the one that answers in CurrentIpAddress, and deletes each local file
' only after its own upload succeeds.
Imports Microsoft.WindowsCE.Forms
Imports System.IO
Public Class FUploadNow

    ''' <summary>
    ''' Right-aligns both buttons on every resize; for example, with a width of 240 and two 60-wide
    ''' buttons, Button2.Left = 240-60-60-10 = 110 and Button1.Left = 240-60-5 = 175. Label2 is
    ''' shown, and the soft keyboard hidden, only when the orientation is not Angle0.
    ''' </summary>
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Button2.Left = Me.Width - Button1.Width - Button2.Width - 10
        Button1.Left = Me.Width - Button1.Width - 5

        If (SystemSettings.ScreenOrientation = ScreenOrientation.Angle0) Then
            Label2.Visible = False
            Me.Refresh()
        Else
            SIPToggle.HideKeyboard()
            Label2.Visible = True
            Me.Refresh()
        End If
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' KCode comes from Asc, so the values are ASCII codes: 121/89 are 'y'/'Y' and act as Button2,
    ''' and 110/78 are 'n'/'N' and act as Button1. Returning True marks the key handled so it is not
    ''' typed into TextBox1. A button's action fires only while that button is visible, so these
    ''' keys do nothing once UploadFiles has hidden the buttons.
    ''' </summary>
    Private Function TrapKey(ByVal KCode As String, ByVal sender As System.Object, ByVal e As System.EventArgs) As Boolean
        Dim RetVal As Boolean
        If KCode = 121 Or KCode = 89 Then
            RetVal = True
            If Button2.Visible = True Then
                Button2_Click(sender, e)
            End If
        ElseIf KCode = 110 Or KCode = 78 Then
            RetVal = True
            If Button1.Visible = True Then
                Button1_Click(sender, e)
            End If
        Else
            RetVal = False      'key not trapped, continue
        End If
        Return RetVal
    End Function

    Private Sub Textbox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        'used to trap char for mobile
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)

    End Sub


    Private Sub UploadFiles()
        Dim uploaded As Boolean = False
        Dim len As Long = 0
        Dim ConName As String = ""

        ' Hiding both buttons stops TrapKey from starting a second upload while this one runs.
        Button2.Visible = False
        Button1.Visible = False
        Label3.Text = "Connecting..."
        Me.Refresh()

        'Determine if wifi is turned off
        len = HTTPFileTransfer.HTTPGetFileSize("http://" + WorkingStorage.GetCharVal(UploadIPAddress) + "/connected.asp")

        ' A size above zero from connected.asp is the only reachability test. If both addresses
        ' return zero or less, nothing is uploaded and CurrentIpAddress keeps its previous value.
        If len > 0 Then
            'connecting to the primary Wi-Fi adapter
            CurrentIpAddress = WorkingStorage.GetCharVal(UploadIPAddress)
        Else
            'connecting to the secondary Wi-Fi adapter
            len = HTTPFileTransfer.HTTPGetFileSize("http://" + WorkingStorage.GetCharVal(AlternateIPAddress) + "/connected.asp")

            If len > 0 Then
                'connecting to the secondary Wi-Fi adapter
                CurrentIpAddress = WorkingStorage.GetCharVal(AlternateIPAddress)
            End If
        End If

        'if wifi active and IP address is set
        If len > 0 Then
            ' Runs before ConName is built; ConName reads StampDateVal and CheckTimeVal.
            GetDate.GetDateTime()
            ' For example, unit "7", stamp "100" and time "200" give "7_100_200", so the ticket
            ' goes to /DemoTickets/TICK7_100_200.R. Every fixed file in this run shares that
            ' suffix and differs only in its four-letter prefix.
            ConName = WorkingStorage.GetCharVal(PrintUnitNumber) + "_" + WorkingStorage.GetCharVal(StampDateVal) + "_" + WorkingStorage.GetCharVal(CheckTimeVal)
            Label3.Text = "Uploading Ticket"
            Me.Refresh()
            ' The uploaded flag is reused for each file. A file that fails stays on the device and
            ' is sent again on the next run.
            uploaded = HTTPFileTransfer.UploadFile("\dordalia\ticket.r", "http://" + CurrentIpAddress.Trim + "/DemoTickets/TICK" + ConName.ToUpper + ".R") 'upload files
            If uploaded = True Then File.Delete("\dordalia\ticket.r")

            ' dordalia.j is sent only when ticket.r went up in this run, and it is never deleted
            ' here, so it stays on the device after each upload.
            If uploaded = True Then
                uploaded = HTTPFileTransfer.UploadFile("\dordalia\dordalia.j", "http://" + CurrentIpAddress.Trim + "/DemoTickets/CLAN" + ConName.ToUpper + ".R") 'upload files
            End If
            ' This upload and the ones after it run whatever the ticket result was, because
            ' uploaded is overwritten here.
            uploaded = HTTPFileTransfer.UploadFile("\dordalia\addi.r", "http://" + CurrentIpAddress.Trim + "/DemoTickets/ADDI" + ConName.ToUpper + ".R") 'upload files
            If uploaded = True Then File.Delete("\dordalia\addi.r")
            uploaded = HTTPFileTransfer.UploadFile("\dordalia\void.r", "http://" + CurrentIpAddress.Trim + "/DemoTickets/VOID" + ConName.ToUpper + ".R") 'upload files
            If uploaded = True Then File.Delete("\dordalia\void.r")
            uploaded = HTTPFileTransfer.UploadFile("\dordalia\hitt.r", "http://" + CurrentIpAddress.Trim + "/DemoTickets/HITT" + ConName.ToUpper + ".R") 'upload files
            If uploaded = True Then File.Delete("\dordalia\hitt.r")
            uploaded = HTTPFileTransfer.UploadFile("\dordalia\chec.r", "http://" + CurrentIpAddress.Trim + "/DemoTickets/CHEC" + ConName.ToUpper + ".R") 'upload files
            If uploaded = True Then File.Delete("\dordalia\chec.r")
            uploaded = HTTPFileTransfer.UploadFile("\dordalia\pict.r", "http://" + CurrentIpAddress.Trim + "/DemoTickets/PICT" + ConName.ToUpper + ".R") 'upload files
            If uploaded = True Then File.Delete("\dordalia\pict.r")

            Dim fileName As String
            Dim fileIn As String

            'upload pictures
            If Directory.Exists("\dordalia\pictures") Then
                Label3.Text = "Uploading Picture(s)"
                Me.Refresh()
                ' Only .jpg files are sent, in binary and under their own names, to the pictures
                ' folder on the server. Each picture is removed locally only if its transfer
                ' succeeded.
                Dim arrFiles() As String = Directory.GetFiles("\dordalia\pictures", "*.jpg")
                For Each fileIn In arrFiles
                    fileName = Path.GetFileName(fileIn)
                    uploaded = HTTPFileTransfer.UploadFileBinary("\dordalia\pictures\" + fileName, "http://" + CurrentIpAddress.Trim + "/DemoTickets/pictures/" + fileName) 'upload files
                    If uploaded Then
                        File.Delete("\dordalia\pictures\" + fileName)
                    End If
                Next

            End If

            'upload reads

            If Directory.Exists("\dordalia") Then
                Label3.Text = "Uploading Read(s)"
                Me.Refresh()
                ' Read files that match dl*.r go up unchanged in name to /DemoTickets/ and are
                ' deleted one by one on success.
                Dim arrFiles() As String = Directory.GetFiles("\dordalia\", "dl*.r")
                For Each fileIn In arrFiles
                    fileName = Path.GetFileName(fileIn)
                    uploaded = HTTPFileTransfer.UploadFileBinary("\dordalia\" + fileName, "http://" + CurrentIpAddress.Trim + "/DemoTickets/" + fileName) 'upload files
                    If uploaded Then
                        File.Delete("\dordalia\" + fileName)
                    End If
                Next

            End If

            ' The CHAL file for the current unit and stamp date is skipped and stays on the
            ' device. For example, with unit 7 and stamp 100, CHAL7_100.R is kept while CHAL7_99.R
            ' is uploaded. The search pattern is CHAL* with no extension filter.
            Dim strCurrentChalkFile As String = "CHAL" + WorkingStorage.GetCharVal(PrintUnitNumber) + "_" + WorkingStorage.GetCharVal(StampDateVal) + ".R"
            Dim filePath As String
            For Each filePath In Directory.GetFiles("\dordalia", "CHAL*")
                fileName = Path.GetFileName(filePath)
                If fileName <> strCurrentChalkFile Then
                    ' Every other CHAL file is sent under its own name.
                    uploaded = HTTPFileTransfer.UploadFileBinary("\dordalia\" + fileName, "http://" + CurrentIpAddress.Trim + "/DemoTickets/" + fileName) 'upload files
                    If uploaded Then
                        File.Delete("\dordalia\" + fileName)
                    End If
                End If
            Next
            'set wifi inactive
            len = HTTPFileTransfer.HTTPGetFileSize("http://" + CurrentIpAddress.Trim + "/unload.asp")
        End If

    End Sub


    ''' <summary>
    ''' When UploadPrompt is "YES", the form waits for a choice. Otherwise it closes the port and
    ''' goes straight to FSelFunc without uploading anything.
    ''' </summary>
    Private Sub FUploadNow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim strMessage As String
        Dim count As Integer = 0
        If WorkingStorage.GetCharVal(UploadPrompt) = "YES" Then
            If (System.IO.File.Exists("\dordalia\Ticket.r") = True) Then
                Using fs As New StreamReader("\dordalia\Ticket.r")
                    Do
                        strMessage = fs.ReadLine
                        ' Comparing a String with Nothing in VB treats Nothing as an empty string,
                        ' so blank lines are not counted; the loop ends when ReadLine returns
                        ' Nothing at end of file. For example, lines "A", "", "B" give a count of
                        ' 2.
                        If strMessage <> Nothing Then
                            count = count + 1
                        End If
                    Loop Until strMessage Is Nothing
                    fs.Close()
                End Using
                If WorkingStorage.GetCharVal(LanguageType) = "SPANISH" Then
                    Label3.Text = "¿Transmitirá el boleto ahora?"
                    Label1.Text = "Boletos pendientes: " + count.ToString
                Else
                    Label3.Text = "Upload Tickets Now?"
                    Label1.Text = "Pending Tickets: " + count.ToString
                End If

            End If
            ' The buttons are shown even when there is no ticket file. In that case Label1 and
            ' Label3 keep whatever text they already had.
            Button1.Visible = True
            Button2.Visible = True
            ' TextBox1 takes focus so that y/n keypresses reach TrapKey.
            TextBox1.Focus()
        Else
            ClosePortNew()

            SelFuncForm = Nothing
            If (SelFuncForm Is Nothing) Then
                SelFuncForm = New FSelFunc()
                SelFuncForm.Show()
                Me.Dispose()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Yes path. For citation value 123 the check looks for \dordalia\pictures\123-1.jpg. If that
    ''' file exists, the upload is not done here: "UPLOAD" is stored and FPrintPics is opened.
    ''' Otherwise the port is closed before UploadFiles runs, and the form returns to FSelFunc.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If Directory.Exists("\dordalia\pictures") Then
            Label3.Text = "Printing Picture"
            Me.Refresh()
            If File.Exists("\dordalia\pictures\" + WorkingStorage.GetCharVal(PrintCitationVal) + "-1.jpg") = True Then
                WorkingStorage.StoreCharVal(UploadCitationsNowVal, "UPLOAD")
                PrintPicsForm = Nothing
                If (PrintPicsForm Is Nothing) Then
                    PrintPicsForm = New FPrintPics()
                    PrintPicsForm.Show()
                    Me.Dispose()
                End If
            Else
                ClosePortNew()
                UploadFiles()

                SelFuncForm = Nothing
                If (SelFuncForm Is Nothing) Then
                    SelFuncForm = New FSelFunc()
                    SelFuncForm.Show()
                    Me.Dispose()
                End If
            End If

        Else
            ClosePortNew()
            UploadFiles()

            SelFuncForm = Nothing
            If (SelFuncForm Is Nothing) Then
                SelFuncForm = New FSelFunc()
                SelFuncForm.Show()
                Me.Dispose()
            End If

        End If

    End Sub

    ''' <summary>
    ''' No path. It mirrors Button2_Click but stores "LEAVEHERE" and never calls UploadFiles, so
    ''' every pending file stays on the device.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Hiding Button1 right away means a repeated 'n' key or tap cannot run this handler twice.
        Button1.Visible = False
        Me.Refresh()
        If Directory.Exists("\dordalia\pictures") Then
            If File.Exists("\dordalia\pictures\" + WorkingStorage.GetCharVal(PrintCitationVal) + "-1.jpg") = True Then
                WorkingStorage.StoreCharVal(UploadCitationsNowVal, "LEAVEHERE")
                PrintPicsForm = Nothing
                If (PrintPicsForm Is Nothing) Then
                    PrintPicsForm = New FPrintPics()
                    PrintPicsForm.Show()
                    Me.Dispose()
                End If
            Else
                ClosePortNew()
                SelFuncForm = Nothing
                If (SelFuncForm Is Nothing) Then
                    SelFuncForm = New FSelFunc()
                    SelFuncForm.Show()
                    Me.Dispose()
                End If
            End If
        Else
            ClosePortNew()
            SelFuncForm = Nothing
            If (SelFuncForm Is Nothing) Then
                SelFuncForm = New FSelFunc()
                SelFuncForm.Show()
                Me.Dispose()
            End If
        End If

    End Sub

End Class
