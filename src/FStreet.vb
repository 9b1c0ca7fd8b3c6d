' Lets the user pick a street from the street file, or type one, and saves the chosen street's
' name and codes before moving to the next form. The text box does a prefix lookup as the user
' types, the arrow keys and left/right buttons step through the file, and each of these replaces
' StreetDesc. Button1_Click then reads StreetDesc to decide what to store. FStreet_Load shows the
' street saved earlier, or the first record if none is saved.
Imports Microsoft.WindowsCE.Forms

Public Class FStreet
    Dim StreetDesc As String = ""

    ''' <summary>
    ''' Keeps both buttons 5 pixels from the right edge and stretches the text box to the form
    ''' width, then hides the soft keyboard in any orientation other than Angle0.
    ''' </summary>
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        'Is the keyboard up?
        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5
        TextBox2.Width = Me.Width - 7
        If (SystemSettings.ScreenOrientation <> ScreenOrientation.Angle0) Then SIPToggle.HideKeyboard()
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' KCode arrives as the character code turned into a string, and VB converts it back to compare
    ''' with the key constants. Enter submits the form, and digits, backspace, space, A-Z (65-90)
    ''' and a-z (97-122) pass through. Any other key is marked handled so it never reaches the text
    ''' box.
    ''' </summary>
    Private Function TrapKey(ByVal KCode As String, ByVal sender As System.Object, ByVal e As System.EventArgs) As Boolean
        If KCode = vbKeyReturn Then
            TrapKey = True
            Call Button1_Click(sender, e)
        ElseIf (KCode >= vbKey0 And KCode <= vbKey9) Or KCode = vbKeyBack Or KCode = vbKeySpace Or (KCode >= 65 And KCode <= 90) Or (KCode >= 97 And KCode <= 122) Then
            TrapKey = False 'Allows the key to go through
        Else
            TrapKey = True 'Traps the key
        End If
    End Function 'TrapKey
    ''' <summary>
    ''' Runs on KeyUp because arrow keys raise no KeyPress. Right and left step through the street
    ''' file the same way as the buttons.
    ''' </summary>
    Private Function TrapKey2(ByVal KCode As String, ByVal sender As System.Object, ByVal e As System.EventArgs) As Boolean

        If KCode = vbKeyRight Then
            TrapKey2 = True
            Call BtnRight_Click(sender, e)
        ElseIf KCode = vbKeyLeft Then
            TrapKey2 = True
            Call BtnLeft_Click(sender, e)
        Else
            TrapKey2 = False
        End If
    End Function 'TrapKey2
    Private Sub Textbox2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub 'Textbox2_KeyPress
    Private Sub Textbox2_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyUp
        e.Handled = TrapKey2(e.KeyCode, sender, e)
    End Sub 'Textbox2_KeyUp

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        SelFuncForm = Nothing
        If SelFuncForm Is Nothing Then
            SelFuncForm = New FSelFunc
            SelFuncForm.Show()
            Me.Dispose()
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' An empty label means no street has been shown or typed yet.
        If Label1.Text <> "" Then
            ' The button stays hidden for the rest of the submit and comes back only when a custom
            ' street is rejected.
            Button1.Visible = False
            Me.Refresh()
            ' Only a full file record is 34 or more characters long. Its three characters at
            ' offsets 16-18 and its single characters at offsets 26-33 are stored, one into each
            ' of the eight direction slots.
            If StreetDesc.Length >= 34 Then
                StoreCharVal(SaveStreetVal, StreetDesc.Substring(16, 3))
                StoreCharVal(SaveStreetNVal, StreetDesc.Substring(26, 1))
                StoreCharVal(SaveStreetSVal, StreetDesc.Substring(27, 1))
                StoreCharVal(SaveStreetEVal, StreetDesc.Substring(28, 1))
                StoreCharVal(SaveStreetWVal, StreetDesc.Substring(29, 1))
                StoreCharVal(SaveStreetNWVal, StreetDesc.Substring(30, 1))
                StoreCharVal(SaveStreetNEVal, StreetDesc.Substring(31, 1))
                StoreCharVal(SaveStreetSWVal, StreetDesc.Substring(32, 1))
                StoreCharVal(SaveStreetSEVal, StreetDesc.Substring(33, 1))
            Else
                ' Anything shorter is treated as a street the user typed, which the chalking
                ' program refuses.
                If GetCharVal(MenuProgramVal) = "CHALK" Then
                    MsgBox("Cannot custom enter a street during the chalking program.")
                    TextBox2.SelectAll()
                    TextBox2.Focus()
                    Button1.Visible = True
                    Me.Refresh()
                    Exit Sub
                End If
                StoreCharVal(SaveStreetVal, "XXX")
                StoreCharVal(SaveStreetNVal, " ")
                StoreCharVal(SaveStreetSVal, " ")
                StoreCharVal(SaveStreetEVal, " ")
                StoreCharVal(SaveStreetWVal, " ")
                StoreCharVal(SaveStreetNWVal, " ")
                StoreCharVal(SaveStreetNEVal, " ")
                StoreCharVal(SaveStreetSWVal, " ")
                StoreCharVal(SaveStreetSEVal, " ")
            End If

            StoreCharVal(PrintStreetVal, Label1.Text.ToUpper)
            ' StreetDesc is always a full record here, because a short one already returned above
            ' in the CHALK case, so Substring(16, 3) cannot fail.
            If GetCharVal(MenuProgramVal) = "CHALK" Then
                StoreCharVal(SaveChalkStreetVal, StreetDesc.Substring(16, 3))
                GetNextChalkingForm()
                Me.Dispose()
            Else
                GetNextForm("")
                Me.Dispose()
            End If
        Else
            MsgBox("Street Required")
            TextBox2.SelectAll()
            TextBox2.Focus()
        End If
    End Sub

    Private Sub FStreet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If GetCharVal(LanguageType) = "SPANISH" Then
            Label3.Text = "ENTRE CALLE:"
        End If
        TextBox2.SelectAll()
        TextBox2.Focus()
        Dim FoundStreet As String = ""
        FoundStreet = GetCharVal(PrintStreetVal)
        ' With no saved street, the record pointer is reset to 0 before stepping once, so the
        ' first record of the file is shown.
        If FoundStreet = "" Then
            RecordPointer = 0
            StreetDesc = ScrollUpThroughFile("\dordalia\Street.t")
        Else
            StreetDesc = FindRecordLine(FoundStreet, FoundStreet.Length, "Street.t")
        End If

        ' If the saved name no longer matches a full record, the name is still shown so it can be
        ' submitted as a custom street.
        If StreetDesc.Length >= 34 Then
            Label1.Text = StreetDesc.Substring(0, 16)
        Else
            Label1.Text = FoundStreet
        End If
    End Sub

    Private Sub BtnRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRight.Click
        ' Clearing the box raises TextChanged, but an empty box makes no lookup, so the scrolled
        ' record is not replaced.
        TextBox2.Text = ""
        TextBox2.Focus()
        StreetDesc = ScrollUpThroughFile("\dordalia\Street.t")
        Label1.Text = StreetDesc.Substring(0, 16)
    End Sub

    Private Sub BtnLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLeft.Click
        TextBox2.Text = ""
        TextBox2.Focus()
        StreetDesc = ScrollDownThroughFile("\dordalia\Street.t")
        Label1.Text = StreetDesc.Substring(0, 16)
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        ' Each keystroke matches the uppercased text as a prefix against the file. A result of 18
        ' or more characters shows its first 16 as the name, but Button1 needs 34 before it uses
        ' the record's codes.
        If TextBox2.Text.Length > 0 Then
            StreetDesc = FindRecordLine(TextBox2.Text.ToUpper, TextBox2.Text.Length, "Street.t")
            If StreetDesc.Length >= 18 Then
                Label1.Text = StreetDesc.Substring(0, 16)
            Else
                Label1.Text = TextBox2.Text.ToUpper
            End If
        End If
    End Sub
End Class
