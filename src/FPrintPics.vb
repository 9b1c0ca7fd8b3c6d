' Lets the user pick which of up to three photos stored for the current citation to print, prints
' them, can upload pending files to a server, and then returns to an FSelFunc form. Load checks
' which photo files exist and sets the IsPicture flags. Resize reads those flags to show labels,
' and TrapKey reads them to accept digit keys. Button1_Click is the only way out, reached by the
' button or by Enter in Textbox1: it prints the checked photos, releases the bitmaps, maybe runs
' UploadFilesAfterPrint, closes the serial port and disposes the form. Photo file names are the
' PrintCitationVal value plus -1, -2 or -3 and .jpg.
Imports System.IO
Imports Microsoft.WindowsCE.Forms
Public Class FPrintPics

#Region "Variable Definitions"

    ''' <summary>
    ''' Counts CheckBox1 check-state changes since Load, and Button1_Click compares it with 7 and 9.
    ''' Example: checking then unchecking CheckBox1 once leaves it at 2.
    ''' </summary>
    Dim RepeatPictures As Integer = 0
    ''' <summary>
    ''' Set only in Load, and only when the matching photo file exists; it decides whether that
    ''' photo's label shows and whether its digit key is accepted.
    ''' </summary>
    Dim IsPicture1 As Boolean = False
    Dim IsPicture2 As Boolean = False
    Dim IsPicture3 As Boolean = False

#End Region
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps the button 5 pixels from the right edge after every resize.
        Button1.Left = Me.Width - Button1.Width - 5
        ' At Angle0 all three labels are hidden; at any other angle the soft keyboard is hidden
        ' and only labels for loaded photos are shown.
        If (SystemSettings.ScreenOrientation = ScreenOrientation.Angle0) Then
            Lbl1.Visible = False
            Lbl2.Visible = False
            lbl3.Visible = False
        Else
            SIPToggle.HideKeyboard()
            If (IsPicture1 = True) Then
                Lbl1.Visible = True
            End If
            If (IsPicture2 = True) Then
                Lbl2.Visible = True
            End If
            If (IsPicture3 = True) Then
                lbl3.Visible = True
            End If
        End If
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' KCode is compared as a number. Keys.D1, D2 and D3 are the character codes of '1', '2' and '3'.
    ''' Returns True when the key was consumed so it never reaches TextBox1.
    ''' </summary>
    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, ByVal e As System.EventArgs) As Boolean
        ' Enter is tested first; a digit whose photo was not loaded falls to the Else branch,
        ' returns False and is typed into the box.
        If KCode = Keys.Enter Then
            ' The result is set before calling Button1_Click, which disposes this form, so the key
            ' handler still gets True.
            TrapKey = True
            Button1_Click(sender, e)
        ElseIf KCode = Keys.D1 And IsPicture1 = True Then
            TrapKey = True
            ' Changing Checked also raises CheckStateChanged, so pressing 1 raises RepeatPictures
            ' just as a tap on CheckBox1 does.
            If (CheckBox1.Checked = True) Then
                CheckBox1.Checked = False
            Else
                CheckBox1.Checked = True
            End If
        ElseIf KCode = Keys.D2 And IsPicture2 = True Then
            TrapKey = True
            If (CheckBox2.Checked = True) Then
                CheckBox2.Checked = False
            Else
                CheckBox2.Checked = True
            End If
        ElseIf KCode = Keys.D3 And IsPicture3 = True Then
            TrapKey = True
            If (CheckBox3.Checked = True) Then
                CheckBox3.Checked = False
            Else
                CheckBox3.Checked = True
            End If
        Else
            TrapKey = False
        End If

    End Function

    Private Sub Textbox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Textbox1.KeyPress
        ' Setting Handled to True keeps Enter and accepted digits out of the text; every other key
        ' is typed normally.
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The button is hidden so it cannot be tapped again while printing runs, and Refresh
        ' repaints now because the UI thread stays busy until this method ends.
        Button1.Visible = False
        Me.Refresh()

        If CheckBox1.Checked = True Then
            Label1.Text = "Generating Picture 1"
            Me.Refresh()
            ' SavePicTFile gets the bare file name, while printing uses the full path under
            ' \dordalia\pictures. Photos are handled in the order 1, 2, 3.
            SaveTicket.SavePicTFile(GetCharVal(PrintCitationVal) + "-1.jpg")
            PrintPicture.PrintPictures("\dordalia\pictures\" + GetCharVal(PrintCitationVal) + "-1.jpg")
            ' With a count of 9, photo 1 prints 10001 more times, since For bounds are inclusive
            ' (0 To 10000).
            If RepeatPictures = 9 Then
                Dim i As Integer = 0
                For i = 0 To 10000
                    PrintPicture.PrintPictures("\dordalia\pictures\" + GetCharVal(PrintCitationVal) + "-1.jpg")
                Next i
            End If
            ' With a count of 7, five passes (0 To 4) each print photo 1 again, reread the reprint
            ' data, store REPRINT, *START and *END in working storage and print the layout in
            ' playout.a.
            If RepeatPictures = 7 Then
                Dim i As Integer = 0
                For i = 0 To 4
                    PrintPicture.PrintPictures("\dordalia\pictures\" + GetCharVal(PrintCitationVal) + "-1.jpg")
                    System.Threading.Thread.Sleep(35)
                    SearchData.ReadReprintFile()
                    WorkingStorage.StoreCharVal(MenuProgramVal, "REPRINT")
                    WorkingStorage.StoreCharVal(PreviousPrintVal, "*START")
                    WorkingStorage.StoreCharVal(NextPrintVal, "*END")
                    ReadLayout.PrintALittleBit("\dordalia\playout.a")
                    System.Threading.Thread.Sleep(95)
                Next i
            End If
        End If
        If CheckBox2.Checked = True Then
            Label1.Text = "Generating Picture 2"
            Me.Refresh()
            SaveTicket.SavePicTFile(GetCharVal(PrintCitationVal) + "-2.jpg")
            PrintPicture.PrintPictures("\dordalia\pictures\" + GetCharVal(PrintCitationVal) + "-2.jpg")
        End If
        If CheckBox3.Checked = True Then
            Label1.Text = "Generating Picture 3"
            Me.Refresh()
            SaveTicket.SavePicTFile(GetCharVal(PrintCitationVal) + "-3.jpg")
            PrintPicture.PrintPictures("\dordalia\pictures\" + GetCharVal(PrintCitationVal) + "-3.jpg")
        End If
        ' The photos are printed: the screen lets go of their pictures, so that the upload can
        ' delete the files.
        For Each box As PictureBox In New PictureBox() {FirstPicture, SecondPicture, ThirdPicture}
            ' Setting Image to Nothing after Dispose keeps the box from painting a bitmap that no
            ' longer exists.
            If box.Image IsNot Nothing Then box.Image.Dispose()
            box.Image = Nothing
        Next
        ' Upload runs only when the stored value is exactly "UPLOAD"; the string comparison is
        ' case-sensitive.
        If GetCharVal(UploadCitationsNowVal) = "UPLOAD" Then
            UploadFilesAfterPrint()
        End If
        SetSerial.ClosePortNew()
        ' The field is cleared first, so the test below always passes and a new FSelFunc is always
        ' shown before this form disposes itself.
        starter.SelFuncForm = Nothing
        If starter.SelFuncForm Is Nothing Then
            starter.SelFuncForm = New FSelFunc
            starter.SelFuncForm.Show()
            Dispose()
        End If

    End Sub

    Private Sub FPrintPics_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        RepeatPictures = 0
        ' Only the SPANISH value changes these texts; any other value keeps the designer texts.
        If GetCharVal(LanguageType) = "SPANISH" Then
            Label3.Text = "¿Imprimirá la foto?"
            Label1.Text = "Seleccione la foto a imprimir"
            Button1.Text = "Terminado"
        End If
        ' When the pictures folder is missing, no flag is set, no photo is shown, and all three
        ' check boxes stay visible.
        If Directory.Exists("\dordalia\pictures") Then
            If File.Exists("\dordalia\pictures\" + GetCharVal(PrintCitationVal) + "-1.jpg") Then
                Dim strPath As String = "\dordalia\pictures\" + GetCharVal(PrintCitationVal) + "-1.jpg"
                ' File.Exists gets the backslash path, while Bitmap gets the same path with
                ' forward slashes.
                Dim imTest As Bitmap = New Bitmap(strPath.Replace("\", "/"))
                FirstPicture.Image = imTest
                IsPicture1 = True
            Else
                CheckBox1.Visible = False
            End If
            If File.Exists("\dordalia\pictures\" + GetCharVal(PrintCitationVal) + "-2.jpg") Then
                Dim strPath As String = "\dordalia\pictures\" + GetCharVal(PrintCitationVal) + "-2.jpg"
                Dim imTest As Bitmap = New Bitmap(strPath.Replace("\", "/"))
                SecondPicture.Image = imTest
                IsPicture2 = True
            Else
                CheckBox2.Visible = False
            End If
            If File.Exists("\dordalia\pictures\" + GetCharVal(PrintCitationVal) + "-3.jpg") Then
                Dim strPath As String = "\dordalia\pictures\" + GetCharVal(PrintCitationVal) + "-3.jpg"
                Dim imTest As Bitmap = New Bitmap(strPath.Replace("\", "/"))
                ThirdPicture.Image = imTest
                IsPicture3 = True
            Else
                CheckBox3.Visible = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sends pending data files to the server at starter.CurrentIpAddress, and only after a size
    ''' request for connected.asp returns more than zero. Fixed files go under /DemoTickets with
    ''' names built from the unit number, stamp date and check time. Each photo, dl*.r and CHAL file
    ''' goes under its own name. It finishes with a size request for unload.asp.
    ''' </summary>
    Private Sub UploadFilesAfterPrint()
        Dim XferResult As Boolean = False
        Dim filesize As Long = 0
        Dim TimeQualifier As String = ""
        Dim chalname As String

        filesize = HTTPFileTransfer.HTTPGetFileSize("http://" + starter.CurrentIpAddress.Trim + "/connected.asp")
        ' A size of zero or less skips every upload and leaves all local files in place.
        If filesize > 0 Then
            Label1.Text = "Uploading Tickets"
            Me.Refresh()
            ' GetDateTime is called before StampDateVal and CheckTimeVal are read. Example: unit
            ' "u7", stamp "s1" and time "t2" give the qualifier u7_s1_t2, so ticket.r is sent as
            ' TICKU7_S1_T2.R.
            GetDate.GetDateTime()
            TimeQualifier = GetCharVal(PrintUnitNumber) + "_" + GetCharVal(StampDateVal) + "_" + GetCharVal(CheckTimeVal)
            XferResult = HTTPFileTransfer.UploadFile("\dordalia\ticket.r", "http://" + starter.CurrentIpAddress.Trim + _
                                                       "/DemoTickets/TICK" + TimeQualifier.ToUpper + ".R")
            ' A local file is deleted only when its own upload succeeded, so files that fail stay
            ' on the device. dordalia.j is sent only after ticket.r succeeds, and it is not
            ' deleted here.
            If XferResult Then
                System.IO.File.Delete("\dordalia\ticket.r")
                XferResult = HTTPFileTransfer.UploadFile("\dordalia\dordalia.j", "http://" + starter.CurrentIpAddress.Trim + _
                                                           "/DemoTickets/CLAN" + TimeQualifier.ToUpper + ".R")
            End If
            ' XferResult is overwritten by each upload, so each delete depends only on the upload
            ' just before it, and addi.r is tried even if ticket.r failed.
            XferResult = HTTPFileTransfer.UploadFile("\dordalia\addi.r", "http://" + starter.CurrentIpAddress.Trim + _
                                                       "/DemoTickets/ADDI" + TimeQualifier.ToUpper + ".R")

            If XferResult Then
                System.IO.File.Delete("\dordalia\addi.r")
            End If
            XferResult = HTTPFileTransfer.UploadFile("\dordalia\void.r", "http://" + starter.CurrentIpAddress.Trim + _
                                                       "/DemoTickets/VOID" + TimeQualifier.ToUpper + ".R")

            If XferResult Then
                System.IO.File.Delete("\dordalia\void.r")
            End If
            XferResult = HTTPFileTransfer.UploadFile("\dordalia\hitt.r", "http://" + starter.CurrentIpAddress.Trim + _
                                                       "/DemoTickets/HITT" + TimeQualifier.ToUpper + ".R")

            If XferResult Then
                System.IO.File.Delete("\dordalia\hitt.r")
            End If
            XferResult = HTTPFileTransfer.UploadFile("\dordalia\chec.r", "http://" + starter.CurrentIpAddress.Trim + _
                                                       "/DemoTickets/CHEC" + TimeQualifier.ToUpper + ".R")

            If XferResult Then
                System.IO.File.Delete("\dordalia\chec.r")
            End If
            XferResult = HTTPFileTransfer.UploadFile("\dordalia\pict.r", "http://" + starter.CurrentIpAddress.Trim + _
                                                       "/DemoTickets/PICT" + TimeQualifier.ToUpper + ".R")
            If XferResult Then
                System.IO.File.Delete("\dordalia\pict.r")
            End If

            ' save the pictures...
            If System.IO.Directory.Exists("\dordalia\pictures") = True Then
                Label1.Text = "Uploading Pictures"
                Me.Refresh()
                ' Every .jpg in the folder is sent, not only this citation's photos. Each is
                ' deleted only after its own upload succeeds, which needs the bitmaps released
                ' above.
                Dim pictures() As String = System.IO.Directory.GetFiles("\dordalia\pictures", "*.jpg")
                For Each picture As String In pictures
                    Dim fname2 As String = System.IO.Path.GetFileName(picture)
                    XferResult = HTTPFileTransfer.UploadFileBinary("\dordalia\pictures\" + fname2, _
                                                                 "http://" + starter.CurrentIpAddress.Trim + _
                                                                 "/DemoTickets/pictures/" + fname2)
                    If XferResult Then
                        System.IO.File.Delete("\dordalia\pictures\" + fname2)
                    End If
                Next
            End If
            ' Send all DL files...
            If System.IO.Directory.Exists("\dordalia") = True Then
                Label3.Text = "Uploading Read(s)"
                Me.Refresh()
                ' The pattern matches dl*.r files directly in \dordalia, and each goes to the
                ' server's DemoTickets folder under its own name.
                Dim readFiles() As String = System.IO.Directory.GetFiles("\dordalia\", "dl*.r")
                For Each readFile As String In readFiles
                    Dim fname3 As String = System.IO.Path.GetFileName(readFile)
                    XferResult = HTTPFileTransfer.UploadFileBinary("\dordalia\" + fname3, _
                                                                 "http://" + starter.CurrentIpAddress.Trim + _
                                                                 "/DemoTickets/" + fname3)
                    If XferResult Then
                        System.IO.File.Delete("\dordalia\" + fname3)
                    End If
                Next
            End If
            ' The CHAL file named from the current 282 and 218 values stays on the device. Every
            ' other CHAL file is sent under its own name.
            chalname = "CHAL" + GetCharVal(PrintUnitNumber) + "_" + GetCharVal(StampDateVal) + ".R"
            ' Example: with unit u7 and stamp s1 the kept name is CHALu7_s1.R, while CHALu7_s0.R
            ' is uploaded and deleted on success; the <> test compares case as well.
            Dim chalFiles() As String = System.IO.Directory.GetFiles("\dordalia", "CHAL*")
            For Each chalFile As String In chalFiles
                Dim fname As String = System.IO.Path.GetFileName(chalFile)
                If fname <> chalname Then
                    XferResult = HTTPFileTransfer.UploadFileBinary("\dordalia\" + fname, "http://" + _
                                                                  starter.CurrentIpAddress.Trim + _
                                                                   "/DemoTickets/" + fname)
                    If XferResult Then
                        System.IO.File.Delete("\dordalia\" + fname)
                    End If
                End If
            Next
            filesize = HTTPFileTransfer.HTTPGetFileSize("http://" + starter.CurrentIpAddress.Trim + "/unload.asp")
        End If
    End Sub

    Private Sub CheckBox1_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckStateChanged
        ' Raised on every change, whether by a tap or by TrapKey, and reset only in Load.
        RepeatPictures = RepeatPictures + 1
    End Sub
End Class
