''' <summary>
''' Collects a plate year and passes it to the program flow. On load the box holds today's year or a
''' stored default, and a stored plate of NOPLATE skips straight to the next form. Digit keys type,
''' the arrow keys step the year by one, and Enter or Button1 validate it and write it to working
''' storage. In the TCLANCY menu program it is stored as the default year; otherwise it is stored as
''' a full print year and a two-digit save year. Button3 records no year, Button2 returns to a new
''' FSelFunc form, and each path forward disposes this form.
''' </summary>
Public Class FPlateYear
    ''' <summary>
    ''' Keeps both buttons right-aligned 5 pixels from the form edge, and hides the soft keyboard in
    ''' any orientation other than Angle0.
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
    ''' KCode holds the character code as text, so it compares numerically with Keys values. Enter
    ''' (13) submits, digits '0' to '9' (48 to 57) match D0 to D9, and Backspace (8) passes;
    ''' returning True marks every other key as handled so it is not typed.
    ''' </summary>
    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, ByVal e As System.EventArgs) As Boolean
        If KCode = Keys.Enter Then
            TrapKey = True
            Call Button1_Click(sender, e)
        ElseIf (KCode >= Keys.D0 And KCode <= Keys.D9) Or KCode = Keys.Back Then
            TrapKey = False
        Else
            TrapKey = True
        End If
    End Function
    ''' <summary>
    ''' Right steps the year up and Left steps it down; any other key is left unhandled.
    ''' </summary>
    Private Function TrapKey2(ByVal KCode As String, ByVal sender As Object, ByVal e As System.EventArgs) As Boolean
        If KCode = Keys.Right Then
            TrapKey2 = True
            Call YearUp()
        ElseIf KCode = Keys.Left Then
            TrapKey2 = True
            Call YearDown()
        Else
            TrapKey2 = False
        End If
    End Function

    Private Sub Textbox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub
    Private Sub Textbox1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyUp
        e.Handled = TrapKey2(e.KeyCode, sender, e)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' Clearing the reference first makes the check pass every time, so a fresh FSelFunc is
        ' always created.
        starter.SelFuncForm = Nothing
        If starter.SelFuncForm Is Nothing Then
            starter.SelFuncForm = New FSelFunc
            starter.SelFuncForm.Show()
            Me.Dispose()
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Accepts 1951 through 2098, so 2024 passes and 1950 fails. Val gives 0 for empty text,
        ' which is rejected.
        If Val(starter.YearForm.TextBox1.Text) > 1950 And Val(starter.YearForm.TextBox1.Text) < 2099 Then
            Button1.Visible = False
            Me.Refresh()
            If WorkingStorage.GetCharVal(MenuProgramVal) = "TCLANCY" Then
                WorkingStorage.StoreCharVal(DefaultYearVal, starter.YearForm.TextBox1.Text)
                Call ProgramFlow.GetNextSetupForm()
            Else
                ' Sets variables for normal tickets.
                WorkingStorage.StoreCharVal(PrintYearVal, starter.YearForm.TextBox1.Text)
                ' Keeps the characters at index 2 and 3, so "2024" is saved as "24".
                WorkingStorage.StoreCharVal(SaveYearVal, starter.YearForm.TextBox1.Text.Substring(2, 2))

                Call ProgramFlow.GetNextForm("")
            End If
            Me.Dispose()
        Else
            MsgBox("Invalid Expiration Year!")
            starter.YearForm.TextBox1.SelectAll()
            starter.YearForm.TextBox1.Focus()
        End If
    End Sub

    Private Sub FPlateYear_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        TextBox1.Text = Date.Today.Year.ToString

        If WorkingStorage.GetCharVal(MenuProgramVal) = "TCLANCY" Then
            starter.YearForm.Label1.Text = "Default Plate Year:"
        End If

        If WorkingStorage.GetCharVal(LanguageType) = "SPANISH" Then
            starter.YearForm.Label1.Text = "ENTRE AÑO DE TABLILLA"
        End If

        ' A stored default year replaces the current year placed in the box above.
        If WorkingStorage.GetCharVal(DefaultYearVal) <> "" Then
            starter.YearForm.TextBox1.Text = WorkingStorage.GetCharVal(DefaultYearVal)
        End If

        ' Selecting two characters from index 2 highlights the last two digits of a four-digit
        ' year, so typing replaces "24" in "2024".
        starter.YearForm.TextBox1.Select(2, 2)
        starter.YearForm.TextBox1.Focus()

        If WorkingStorage.GetCharVal(MenuProgramVal) <> "TCLANCY" Then
            starter.YearForm.Button3.Visible = True
        End If

        ' Both the plain and the space-padded NOPLATE value skip year entry, and both year values
        ' are cleared before moving on.
        If WorkingStorage.GetCharVal(SavePlateVal) = "NOPLATE" Or WorkingStorage.GetCharVal(SavePlateVal) = "NOPLATE " Then
            WorkingStorage.StoreCharVal(PrintYearVal, "")
            WorkingStorage.StoreCharVal(SaveYearVal, "")
            Call ProgramFlow.GetNextForm("")
            Me.Dispose()
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        WorkingStorage.StoreCharVal(PrintYearVal, "NONE")
        ' The save year becomes two spaces, the same width as the two digits Button1 stores.
        WorkingStorage.StoreCharVal(SaveYearVal, "  ")

        Call ProgramFlow.GetNextForm("")
        Me.Dispose()
    End Sub

    Private Sub YearDown()
        ' Val reads empty text as 0, so stepping down from an empty box gives "-1"; the last two
        ' characters are then reselected.
        starter.YearForm.TextBox1.Text = (Val(starter.YearForm.TextBox1.Text) - 1).ToString
        starter.YearForm.TextBox1.Select(2, 2)
        starter.YearForm.TextBox1.Focus()
    End Sub

    Private Sub YearUp()
        starter.YearForm.TextBox1.Text = (Val(starter.YearForm.TextBox1.Text) + 1).ToString
        starter.YearForm.TextBox1.Select(2, 2)
        starter.YearForm.TextBox1.Focus()
    End Sub
End Class
