''' <summary>
''' Shows a ticket count and lets the user return to the menu. Load picks one of two counts by the
''' menu program stored in MenuProgramVal. In one case it reads record 1 of DORDALIA.J and subtracts
''' the starting citation number from the next one; in the other it counts the non-empty lines of
''' ticket.r. The count goes into Label1. OK and Cancel both open a new FSelFunc and dispose this
''' form.
''' </summary>
Public Class FCount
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
    Private Sub Textbox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub

    Private Sub FCount_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Stays 0 when ticket.r does not exist.
        Dim count As Integer = 0
        Dim strMessage As String

        If GetCharVal(MenuProgramVal) = CountDOfTicketsMenu Then
            ' COUNTD: citations issued from this book, next number less starting number.
            Dim DordaliaData As Torretor.sDordaliaJ
            DordaliaData.WholeLine = SearchData.GetRecordNumber("\dordalia\DORDALIA.J", 1, 247)
            ' With the "7  " check-digit scheme the last of the 8 characters is the check digit.
            If DordaliaData.WholeLine.Substring(43, 3) = "7  " Then
                ' Only the first 7 characters are subtracted. Next "12345678" and start "12345600"
                ' give 1234567 - 1234560 = 7.
                count = Val(DordaliaData.NextCiteNum.Substring(0, 7)) - Val(DordaliaData.StartingCiteNum.Substring(0, 7))
            Else
                ' Without that scheme the whole numbers are subtracted, so the same values give
                ' 12345678 - 12345600 = 78. A non-numeric field reads as 0 through Val.
                count = Val(DordaliaData.NextCiteNum) - Val(DordaliaData.StartingCiteNum)
            End If
            If GetCharVal(LanguageType) = "SPANISH" Then
                Label3.Text = "Boletos emitidos:"
            Else
                ' The English caption is set only in this branch; the ticket.r branch keeps the
                ' designer caption unless the language is Spanish.
                Label3.Text = "Tickets Issued:"
            End If
        Else
            ' COUNT: tickets waiting in ticket.r, blank lines not counted.
            If System.IO.File.Exists("\dordalia\ticket.r") = True Then
                Using fs As New StreamReader("\dordalia\ticket.r")
                    Do
                        strMessage = fs.ReadLine
                        ' In VB, comparing a String with Nothing treats Nothing as "", so empty
                        ' lines are skipped and so is the Nothing that ReadLine returns at the end
                        ' of the file.
                        If strMessage <> Nothing Then
                            count = count + 1
                        End If
                    Loop Until strMessage Is Nothing
                    fs.Close()
                End Using
            End If
            If GetCharVal(LanguageType) = "SPANISH" Then
                Label3.Text = "Boletos pendientes:"
            End If
        End If
        Label1.Text = count.ToString
        ' TextBox1 takes no data here; focusing it lets Enter reach TrapKey and act as OK.
        TextBox1.Focus()
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        SelFuncForm = Nothing
        If SelFuncForm Is Nothing Then
            SelFuncForm = New FSelFunc
            SelFuncForm.Show()
            Me.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' OK and Cancel both go back to FSelFunc; OK first hides its button so a repeated Enter cannot
    ''' fire it twice.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Button1.Visible = False
        Refresh()
        SelFuncForm = Nothing
        If SelFuncForm Is Nothing Then
            SelFuncForm = New FSelFunc
            SelFuncForm.Show()
            Me.Dispose()
        End If
    End Sub
End Class
