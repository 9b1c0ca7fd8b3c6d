Public Class FSwipeDL
    ''' <summary>
    ''' Port name WidcommOpenConnection gave for the reader. It stays empty until the first tick
    ''' opens it, and ClosePortDynamic gets it back.
    ''' </summary>
    Dim ReaderPort As String = ""
    ''' <summary>
    ''' What the reader has sent so far. Only the text before its first line end is kept.
    ''' </summary>
    Dim ReadBuffer As String = ""

    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5
        If Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation <> _
            Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0 Then
            SIPToggle.HideKeyboard()
        End If
        Refresh()
    End Sub
    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, ByVal e As EventArgs) As Boolean
        Select Case KCode
            Case Keys.Enter
                TrapKey = True
                Button1_Click(sender, e) '"ok"
            Case Else
                TrapKey = False
        End Select
    End Function
    Private Sub Textbox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub

    Private Sub FSwipeDL_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If WorkingStorage.GetCharVal(LanguageType) = "SPANISH" Then
            Label3.Text = "Deslice la licencia"
        End If
        TextBox2.Focus()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Stopped while it works. It is started again only to poll the reader, so Enter, ESC and
        ' a finished line all end the polling.
        Timer1.Enabled = False
        If ReaderPort = "" Then
            ' Slot 358 is the answer to the scan prompt; without a YES nothing is read.
            If WorkingStorage.GetCharVal(IOUSwipeDLPromptVal) <> "YES" Then
                WorkingStorage.StoreCharVal(IOUReadStringVal, "")
                GetNextIOUForm()
                Me.Dispose()
                Exit Sub
            End If
            Me.Refresh()
            ReaderPort = WidcommOpenConnection("\DORDALIA\READER.TXT", 40)
            PortRetries = 0
            OpenPortDynamic(ReaderPort)
        ElseIf starter.DynamicSerial.IsOpen = True Then
            ReadBuffer = ReadBuffer + starter.DynamicSerial.ReadExisting()
            Dim LineEnd As Integer = ReadBuffer.IndexOfAny(New Char() {ControlChars.Cr, ControlChars.Lf})
            If LineEnd >= 0 Then
                TextBox2.Text = ReadBuffer.Substring(0, LineEnd)
                Button1_Click(sender, e)
                Exit Sub
            End If
        End If
        Timer1.Enabled = True
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Timer1.Enabled = False
        If ReaderPort <> "" Then ClosePortDynamic(ReaderPort)
        SelFuncForm = Nothing
        If SelFuncForm Is Nothing Then
            SelFuncForm = New FSelFunc
            SelFuncForm.Show()
            Me.Dispose()
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Enter before a whole line has come stores an empty read.
        Timer1.Enabled = False
        Button1.Visible = False
        Refresh()
        WorkingStorage.StoreCharVal(IOUReadStringVal, TextBox2.Text)
        If ReaderPort <> "" Then ClosePortDynamic(ReaderPort)
        GetNextIOUForm()
        Me.Dispose()
    End Sub
End Class
