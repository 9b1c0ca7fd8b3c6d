''' <summary>
''' Connects to the ticket printer before the ticket flow continues. On load it closes the port, and
''' Button2, or Enter in TextBox1, shows a wait message, resets PortRetries and opens the port
''' through SetSerial.OpenPortNew. On success it sets TicketVoidFlag to 1, advances to the next form
''' and disposes this one. On failure it asks for a printer reset and shows Button2 again, while
''' Button1 returns to a new FSelFunc form.
''' </summary>
Public Class FPrinterOn
    ''' <summary>
    ''' Right-aligns both buttons 5 pixels from the edge and hides the soft keyboard when the screen
    ''' is not at Angle0.
    ''' </summary>
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5
        If Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation <> Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0 Then
            Call SIPToggle.HideKeyboard()
        End If
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Enter (13) starts the connection; every other key passes through to the box.
    ''' </summary>
    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, ByVal e As System.EventArgs) As Boolean
        If KCode = Keys.Enter Then
            TrapKey = True
            Call Button2_Click(sender, e)
        Else
            TrapKey = False
        End If
    End Function
    Private Sub Textbox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Clearing the reference first means a new FSelFunc is always shown.
        starter.SelFuncForm = Nothing
        If starter.SelFuncForm Is Nothing Then
            starter.SelFuncForm = New FSelFunc
            starter.SelFuncForm.Show()
            Me.Dispose()
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If WorkingStorage.GetCharVal(LanguageType) = "SPANISH" Then
            Label3.Text = "Asegúrese que el boleto sale correctamente"
        Else
            Label3.Text = "Please wait, connecting with the Printer..."
        End If
        ' Hiding the button and refreshing before the port is opened draws the message while the
        ' connection is attempted.
        Button2.Visible = False
        Me.Refresh()

        Dim YN As Integer = 0
        PortRetries = 0
        YN = SetSerial.OpenPortNew("\DORDALIA\PRINTER.TXT")

        ' A return of 1 counts as failure, and any other value counts as connected.
        If YN = 1 Then
            Label3.Text = "Connection Failed, Please Reset the Printer"
            Button2.Visible = True
            Me.Refresh()
        Else
            TicketVoidFlag = 1
            Call ProgramFlow.GetNextForm("")
            Me.Dispose()
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub FPrinterOn_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If WorkingStorage.GetCharVal(LanguageType) = "SPANISH" Then
            Label3.Text = "Verifique que la impresora este encendida"
        End If
        ' The port is closed here, before Button2 opens it again.
        Call SetSerial.ClosePortNew()
    End Sub
End Class
