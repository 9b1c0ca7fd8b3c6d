''' <summary>
''' Lets the user draw a signature with the stylus and saves it as JPEG files before moving on to
''' the next IOU screen. Load makes a white bitmap the size of PictureBox2 and shows it there.
''' MouseDown marks where a stroke starts, and each MouseMove with the button held draws a segment
''' from that point to the new one. The OK button gets the next citation number, names the saved
''' file from it, writes a reprint copy too, and hands on. Drawing relies on Load having made the
''' bitmap first.
''' </summary>
Public Class FSignature
    ''' <summary>
    ''' The signature as drawn, shown in PictureBox2. Its 234 x 65 panel has the 144 x 40 shape
    ''' that PrintSignature scales it to.
    ''' </summary>
    Dim SignatureBitmap As Bitmap
    ''' <summary>
    ''' One 3-pixel black pen, shared by every stroke segment.
    ''' </summary>
    Dim SignaturePen As New Pen(Color.Black, 3)
    ''' <summary>
    ''' The end of the last segment drawn. MouseDown resets it, so a new stroke does not join on to
    ''' where the last one ended.
    ''' </summary>
    Dim LastPoint As Point

    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5
        If Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation <> _
            Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0 Then
            SIPToggle.HideKeyboard()
        End If
        Refresh()
    End Sub

    Private Sub FSignature_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If WorkingStorage.GetCharVal(LanguageType) = "SPANISH" Then
            Label3.Text = "Firma:"
        End If
        ' Sized to the box, so a stylus position maps one to one onto a bitmap pixel.
        SignatureBitmap = New Bitmap(PictureBox2.Width, PictureBox2.Height)
        Using g As Graphics = Graphics.FromImage(SignatureBitmap)
            ' Cleared to white so the strokes are saved on a white background.
            g.Clear(Color.White)
        End Using
        PictureBox2.Image = SignatureBitmap
    End Sub

    Private Sub PictureBox2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseDown
        LastPoint = New Point(e.X, e.Y)
    End Sub

    Private Sub PictureBox2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseMove
        If e.Button = MouseButtons.Left Then
            Using g As Graphics = Graphics.FromImage(SignatureBitmap)
                ' For example, a move from (10,20) to (14,22) adds a line between those two
                ' points, and (14,22) then becomes the start of the next segment.
                g.DrawLine(SignaturePen, LastPoint.X, LastPoint.Y, e.X, e.Y)
            End Using
            LastPoint = New Point(e.X, e.Y)
            ' Repaints the box so the new segment shows.
            PictureBox2.Refresh()
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Clearing the reference first means the test below always passes, so a new menu form is
        ' made each time.
        SelFuncForm = Nothing
        If SelFuncForm Is Nothing Then
            SelFuncForm = New FSelFunc
            SelFuncForm.Show()
            Me.Dispose()
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Hidden before the file work, so it can't be tapped again while the save runs.
        Button1.Visible = False
        Refresh()
        ' Slot 1 gets this IOU's citation number, which names the file *Signature prints.
        NextCiteNum.GetNextCitationNumber(0)
        ' FileStream can't create a file in a folder that does not exist, so the folder is made
        ' first.
        If Not Directory.Exists("\dordalia\pictures") Then Directory.CreateDirectory("\dordalia\pictures")
        ' Saved through a FileStream, so the file is at the path File.Exists and the upload's
        ' Directory.GetFiles see. IOUReprint.jpg is the copy a reprint prints.
        Using fs As New FileStream("\dordalia\pictures\" + WorkingStorage.GetCharVal(PrintCitationVal) + "-1.jpg", FileMode.Create)
            ' With citation 12345 the file is \dordalia\pictures\12345-1.jpg. FileMode.Create
            ' overwrites any file already there.
            SignatureBitmap.Save(fs, System.Drawing.Imaging.ImageFormat.Jpeg)
        End Using
        ' Overwritten on every signature, so it holds only the latest one.
        Using fs As New FileStream("\dordalia\IOUReprint.jpg", FileMode.Create)
            SignatureBitmap.Save(fs, System.Drawing.Imaging.ImageFormat.Jpeg)
        End Using
        GetNextIOUForm()
        ' The next screen is opened before this form is disposed.
        Me.Dispose()
    End Sub
End Class
