Imports Microsoft.WindowsCE.Forms

''' <summary>
''' SCREEN FOR PICKING THE PLATE STATE. THE STATE CODE GOES TO SLOT 6 AND THE DESCRIPTION TO SLOT 5
''' BEFORE THE NEXT FORM IS OPENED.
''' </summary>
Public Class FState

#Region "Windows Setup/Scaling"

    Private Sub Me_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        '
        ' MODULE:   FSTATE
        '
        ' PURPOSE:  THIS PROCEDURE REPOSITIONS AND SIZES CONTROLS ON THE FORM
        '           BASED ON THE DEVICE THE APPLICATION IS RUNNING ON.
        '

        ' SET LOCATION OF BUTTONS
        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5

        ' HIDE KEYBOARD WHEN SCREEN IS RESIZED.  THIS GIVES CONTROL BACK TO PROGRAM.
        If SystemSettings.ScreenOrientation <> ScreenOrientation.Angle0 Then
            ' ORIENTATION 0 IS THE DEFAULT UPRIGHT SCREEN. ANY OTHER ROTATION HIDES THE KEYBOARD.
            SIPToggle.HideKeyboard()
        End If

        Me.Refresh()

    End Sub

#End Region

#Region "Form Variables"
    Dim StateDesc As String = ""        ' STORES LONG STATE DESCRIPTION
    Dim StateCode As String = ""        ' STORES STATE CODE
#End Region


#Region "Entry Control"
    ''' <summary>
    ''' KCODE IS A CHARACTER CODE PASSED AS TEXT AND TURNED BACK INTO A NUMBER WITH CDBL. ENTER (13)
    ''' RUNS THE ENTER BUTTON AND IS MARKED HANDLED SO IT IS NOT TYPED INTO THE BOX.
    ''' </summary>
    Private Function TrapKey(ByVal KCode As String, ByVal sender As System.Object, ByVal e As System.EventArgs) As Boolean
        '
        ' MODULE:   FSTATE
        '
        ' PURPOSE:  THIS PROGRAM TRAPS ALL KEY ENTRIES IN TEXT2 BOX ON FORM
        '
        ' DATE:     12/15/2003
        '

        If KCode = Windows.Forms.Keys.Enter Then
            TrapKey = True
            Button1_Click(sender, e)
            Exit Function
        Else
            TrapKey = False
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' CALLED FROM KEYUP WITH A KEY CODE. THE RIGHT AND LEFT ARROWS SCROLL THE STATE LIST JUST LIKE
    ''' THE ON-SCREEN BUTTONS.
    ''' </summary>
    Private Function TrapKey2(ByVal KCode As String, ByVal sender As System.Object, ByVal e As System.EventArgs) As Boolean
        '
        ' MODULE:   FSTATE
        '
        ' PURPOSE:  THIS PROGRAM TRAPS ALL KEY ENTRIES IN TEXT2 BOX ON FORM
        '
        ' DATE:     1/27/2004
        '
        If KCode = Windows.Forms.Keys.Right Then
            TrapKey2 = True
            BtnRight_Click(sender, e)
            Exit Function
        ElseIf KCode = Windows.Forms.Keys.Left Then
            TrapKey2 = True
            BtnLeft_Click(sender, e)
            Exit Function
        Else
            TrapKey2 = False
            Exit Function
        End If

    End Function

    Private Sub Textbox2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub

    Private Sub Textbox2_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyUp
        e.Handled = TrapKey2(e.KeyCode, sender, e)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' ALWAYS BUILDS A NEW SELECTION FORM, THEN DISPOSES THIS ONE.
        SelFuncForm = Nothing
        If SelFuncForm Is Nothing Then
            SelFuncForm = New FSelFunc
            SelFuncForm.Show()
            Me.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' ENTER DOES NOTHING WHILE THE LABEL SHOWS NOT FOUND, SO A FAILED LOOKUP IS NEVER STORED.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' HIDE ENTER BUTTON AFTER CLICKED
        If Label1.Text <> "NOT FOUND" Then
            ' HIDDEN SO IT CANNOT BE TAPPED AGAIN WHILE THE NEXT FORM OPENS.
            Button1.Visible = False
            Me.Refresh()

            ' STORE STATE CODE
            StoreCharVal(SaveStateVal, StateCode)

            ' STORE STATE DESCRIPTION
            StoreCharVal(PrintStateVal, Label1.Text)

            ' CALL NEXT FORM ACCORDINGLY
            If GetCharVal(MenuProgramVal) = "BOOT" Then
                BootForm = Nothing
                If BootForm Is Nothing Then
                    BootForm = New FBoot
                    BootForm.Show()
                    Me.Dispose()
                End If
            ElseIf GetCharVal(MenuProgramVal) = "CHALK" Then ' CHALKING
                ' CHALKING ALSO KEEPS ITS OWN COPY OF THE STATE CODE IN SLOT 321.
                StoreCharVal(SaveChalkStateVal, StateCode)
                ProgramFlow.GetNextChalkingForm()
                Me.Dispose()
            ElseIf GetCharVal(MenuProgramVal) = "PARKIOU" Then ' PARKING IOU
                ProgramFlow.GetNextIOUForm()
                Me.Dispose()
            Else
                ProgramFlow.GetNextForm("")
                Me.Dispose()
            End If

        End If

    End Sub
#End Region

#Region "Form Open"

    ''' <summary>
    ''' THE FIRST LOOKUP USES THE STATE ALREADY HELD IN SLOT 226 AND MATCHES ON 2 CHARACTERS.
    ''' </summary>
    Private Sub FState_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If GetCharVal(LanguageType) = "SPANISH" Then
            ' CHANGE LANGUAGE
            Label3.Text = "EL ESTADO:"
        End If

        TextBox2.SelectAll()
        TextBox2.Focus()

        ' RETRIEVE STATE FILE USING SEARCHDATA CLASS
        StateDesc = FindRecordLine(GetCharVal(DefaultState), 2, "state.t")

        ' PARSE RETRIEVED STRING
        StateCode = StateDesc.Substring(0, 2)

        ' A RECORD HOLDS A 2 CHARACTER CODE FOLLOWED BY A 16 CHARACTER DESCRIPTION. SHORTER
        ' RECORDS SHOW NOT FOUND.
        If StateDesc.Length >= 18 Then
            Label1.Text = StateDesc.Substring(2, 16)
        Else
            Label1.Text = "NOT FOUND"
        End If

        ' PUSH PUERTO RICO THROUGH STATE VALIDATION IF APPLICABLE
        If GetCharVal(DefaultState) = "PR" Then
            ' PUERTO RICO IS STORED WITH FIXED VALUES AND THIS SCREEN IS SKIPPED, WHATEVER THE
            ' LOOKUP RETURNED.
            StoreCharVal(SaveStateVal, "PR")
            StoreCharVal(PrintStateVal, "PUERTO RICO")
            ProgramFlow.GetNextForm("")
            Me.Dispose()
        End If

    End Sub

#End Region

#Region "Scrolling Buttons"
    Private Sub BtnRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRight.Click

        ' CLEARING THE BOX TRIGGERS TEXTCHANGED. THAT HANDLER IGNORES EMPTY TEXT, SO IT DOES NOT
        ' OVERWRITE THE SCROLLED RECORD.
        TextBox2.Text = ""

        ' RETRIEVE STATE FILE USING SEARCHDATA CLASS
        StateDesc = ScrollUpThroughFile("\dordalia\state.t")

        ' PARSE RETRIEVED STRING
        StateCode = StateDesc.Substring(0, 2)
        If StateDesc.Length >= 18 Then
            Label1.Text = StateDesc.Substring(2, 16)
        Else
            Label1.Text = "NOT FOUND"
        End If

        TextBox2.Focus()

    End Sub

    Private Sub BtnLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLeft.Click

        TextBox2.Text = ""

        ' RETRIEVE STATE FILE USING SEARCHDATA CLASS
        StateDesc = ScrollDownThroughFile("\dordalia\state.t")

        ' PARSE RETRIEVED STRING
        StateCode = StateDesc.Substring(0, 2)
        If StateDesc.Length >= 18 Then
            Label1.Text = StateDesc.Substring(2, 16)
        Else
            Label1.Text = "NOT FOUND"
        End If

        TextBox2.Focus()

    End Sub

#End Region

#Region "Field Control"

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

        ' EMPTY TEXT IS SKIPPED. THE MATCH LENGTH FOLLOWS THE TYPED LENGTH, SO "C" MATCHES ON ONE
        ' CHARACTER AND "CA" ON TWO. THE BOX LIMITS INPUT TO 2 CHARACTERS, AND THE TEXT IS
        ' UPPERCASED BEFORE THE SEARCH.
        If TextBox2.Text.Length > 0 Then
            ' RETRIEVE STATE FILE USING SEARCHDATA CLASS
            StateDesc = FindRecordLine(TextBox2.Text.ToUpper, TextBox2.Text.Length, "state.t")

            ' PARSE RETRIEVED STRING
            StateCode = StateDesc.Substring(0, 2)
            If StateDesc.Length >= 18 Then
                Label1.Text = StateDesc.Substring(2, 16)
            Else
                Label1.Text = "NOT FOUND"
            End If
        End If

    End Sub
#End Region

End Class
