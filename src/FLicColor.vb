''' <summary>
''' Lets the user pick a license color from LICCOLOR.A, either by typing text that is looked up as
''' each character arrives or by stepping through the file with the arrow buttons or arrow keys.
''' Every lookup lands in LicColorDesc. Its first 20 characters are the description shown in Label1,
''' and characters 20–22 are the code. Confirming stores the code and the description, and stores
''' the description again as the key the next load uses to reopen the same record, then moves on to
''' the next form.
''' </summary>
Public Class FLicColor
    ''' <summary>
    ''' Current record line. Anything shorter than 23 characters is treated as no match, because the
    ''' code is read from characters 20–22.
    ''' </summary>
    Dim LicColorDesc As String = ""
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5
        ' Hides the soft keyboard whenever the screen is turned away from its default orientation.
        If Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation <> Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0 Then
            Call SIPToggle.HideKeyboard()
        End If
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Called from KeyPress with the character code; True swallows the key. Only digits, backspace,
    ''' space and ASCII letters get through. For example, 'a' (97) passes and '-' (45) is swallowed,
    ''' while Enter confirms the selection.
    ''' </summary>
    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, ByVal e As System.EventArgs) As Boolean
        If KCode = Keys.Enter Then  'enter key
            TrapKey = True
            Call Button1_Click(sender, e)
        ElseIf (KCode >= Keys.D0 And KCode <= Keys.D9) Or _
               KCode = Keys.Back Or _
               KCode = Keys.Space Or _
               (KCode >= 65 And KCode <= 90) Or _
               (KCode >= 97 And KCode <= 122) Then
            ' valid- do nothing             
            TrapKey = False
        Else
            TrapKey = True
        End If
    End Function
    ''' <summary>
    ''' Called from KeyUp so the Left and Right arrows browse records instead of moving the caret.
    ''' </summary>
    Private Function TrapKey2(ByVal KCode As String, ByVal sender As Object, ByVal e As System.EventArgs) As Boolean
        If KCode = Keys.Right Then  'right arrow
            TrapKey2 = True
            Call BtnRight_Click(sender, e)
        ElseIf KCode = Keys.Left Then  'left arrow
            TrapKey2 = True
            Call BtnLeft_Click(sender, e)
        Else
            TrapKey2 = False
        End If
    End Function
    Private Sub Textbox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub
    Private Sub Textbox2_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyUp
        e.Handled = TrapKey2(e.KeyCode, sender, e)
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Because the global is cleared first, the check always passes and a fresh selection form
        ' is opened.
        SelFuncForm = Nothing
        If SelFuncForm Is Nothing Then
            SelFuncForm = New FSelFunc
            SelFuncForm.Show()
            Me.Dispose()
        End If
    End Sub

    Private Sub FLicColor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TextBox2.SelectAll()
        TextBox2.Focus()
        Dim LookupLicColor As String = ""
        LookupLicColor = GetCharVal(PreviousLicColorCodeVal)
        ' With no earlier choice, scrolling starts from record pointer 0. Otherwise the saved
        ' 20-character description is used as the search key.
        If LookupLicColor = "" Then
            RecordPointer = 0
            LicColorDesc = ScrollUpThroughFile("\dordalia\LICCOLOR.A")
        Else
            LicColorDesc = FindRecordLine(LookupLicColor, LookupLicColor.Length, "LICCOLOR.A")
        End If

        Call ShowData()
    End Sub
    Private Sub ShowData()
        If LicColorDesc.Length >= 23 Then
            Label1.Text = LicColorDesc.Substring(0, 20)
            TextBox2.SelectAll()
            TextBox2.Focus()
        Else
            Label1.Text = "NOT FOUND"
        End If
    End Sub
    Private Sub BtnRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRight.Click
        LicColorDesc = ScrollUpThroughFile("\dordalia\LICCOLOR.A")
        Call ShowData()
    End Sub

    Private Sub BtnLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLeft.Click
        LicColorDesc = ScrollDownThroughFile("\dordalia\LICCOLOR.A")
        Call ShowData()
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' A shown description means LicColorDesc held at least 23 characters when Label1 was last
        ' set.
        If Label1.Text <> "NOT FOUND" Then
            Button1.Visible = False
            Me.Refresh()
            ' Code comes from characters 20–22 and the description from characters 0–19.
            StoreCharVal(SaveLicColorVal, LicColorDesc.Substring(20, 3))
            StoreCharVal(PrintLicColorVal, LicColorDesc.Substring(0, 20))
            StoreCharVal(PreviousLicColorCodeVal, LicColorDesc.Substring(0, 20))
            GetNextForm("")
            Me.Dispose()
        Else
            MsgBox("Invalid Type")
            TextBox2.SelectAll()
            TextBox2.Focus()
        End If
    End Sub
    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        If TextBox2.Text.Length > 0 Then
            ' Searches with the upper-cased text and its length, so typing "bl" looks up "BL" with
            ' length 2.
            LicColorDesc = FindRecordLine(TextBox2.Text.ToUpper, TextBox2.Text.Length, "LICCOLOR.A")
            If LicColorDesc.Length >= 23 Then
                Label1.Text = LicColorDesc.Substring(0, 20)
            Else
                Label1.Text = "NOT FOUND"
            End If
            TextBox2.Focus()
        End If
    End Sub
End Class
