Imports Microsoft.WindowsCE.Forms

''' <summary>
''' SCREEN FOR THE TIRE STEM POSITION. IT ACCEPTS 1 TO 12 AND STORES THE VALUE IN SLOT 162, AND ALSO
''' IN SLOT 322 WHEN CHALKING.
''' </summary>
Public Class FStem

#Region "Windows Setup/Scaling"

    Private Sub Me_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        '
        ' MODULE:   FSTEM
        '
        ' PURPOSE:  THIS PROCEDURE REPOSITIONS AND SIZES CONTROLS ON THE FORM
        '           BASED ON THE DEVICE THE APPLICATION IS RUNNING ON.
        '

        ' SET LOCATION OF BUTTONS
        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5

        ' HIDE KEYBOARD WHEN SCREEN IS RESIZED.  THIS GIVES CONTROL BACK TO PROGRAM.
        If SystemSettings.ScreenOrientation <> ScreenOrientation.Angle0 Then
            SIPToggle.HideKeyboard()
        End If

        Me.Refresh()

    End Sub

#End Region

#Region "Entry Control"
    ''' <summary>
    ''' KEYPRESS CODES FOR '0' TO '9' (48 TO 57) EQUAL KEYS.D0 TO D9, AND BACKSPACE (8) EQUALS
    ''' KEYS.BACK. ONLY DIGITS AND BACKSPACE REACH THE BOX. AND BINDS TIGHTER THAN OR, SO BACKSPACE
    ''' PASSES ON ITS OWN.
    ''' </summary>
    Private Function TrapKey(ByVal KCode As String, ByVal sender As System.Object, ByVal e As System.EventArgs) As Boolean
        '
        ' MODULE:   FSTEM
        '
        ' PURPOSE:  THIS PROGRAM TRAPS ALL KEY ENTRIES IN TEXT1 BOX ON FORM
        '
        ' DATE:     12/8/2003
        '

        If KCode = Windows.Forms.Keys.Enter Then
            TrapKey = True
            Button1_Click(sender, e)
            Exit Function
        ElseIf KCode >= Windows.Forms.Keys.D0 And KCode <= Windows.Forms.Keys.D9 Or KCode = Windows.Forms.Keys.Back Then
            TrapKey = False
            Exit Function
        Else
            TrapKey = True
            Exit Function
        End If

    End Function

    Private Sub Textbox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub

    ''' <summary>
    ''' ALWAYS BUILDS A NEW SELECTION FORM, THEN DISPOSES THIS ONE.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        SelFuncForm = Nothing
        If SelFuncForm Is Nothing Then
            SelFuncForm = New FSelFunc
            SelFuncForm.Show()
            Me.Dispose()
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' VALIDATE THAT A NUMBER BETWEEN 1 AND 12 WAS ENTERED
        If TextBox1.Text = "" Then
            Label2.Text = "Invalid Stem Position"
            TextBox1.SelectAll()
            TextBox1.Focus()
            Exit Sub
        End If

        ' THE BOX HOLDS AT MOST TWO DIGITS, SO 0 AND 13 TO 99 ARE THE VALUES REJECTED HERE.
        If Val(TextBox1.Text) <= 12 And Val(TextBox1.Text) >= 1 Then
            ' HIDE ENTER BUTTON AFTER CLICKED
            Button1.Visible = False
            Me.Refresh()

            ' STORE STEM POSITION IN VARIABLE
            StoreCharVal(SaveStemVal, TextBox1.Text.Trim)

            ' CALL NEXT FORM ACCORDINGLY
            If GetCharVal(MenuProgramVal) = "CHALK" Then '1ST CHALKING
                StoreCharVal(SaveChalkStemVal, TextBox1.Text.Trim)
                ProgramFlow.GetNextChalkingForm()
            Else
                ProgramFlow.GetNextForm("")
            End If
            ' BOTH BRANCHES DISPOSE THIS FORM AFTER THE NEXT ONE IS OPENED.
            Me.Dispose()
        Else
            Label2.Text = "Invalid Stem Position"
            TextBox1.SelectAll()
            TextBox1.Focus()
        End If

    End Sub

    Private Sub FStem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        TextBox1.SelectAll()
        TextBox1.Focus()

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        ' ANY EDIT CLEARS THE LAST ERROR MESSAGE.
        Label2.Text = ""
    End Sub
#End Region

End Class
