' Lets the user choose a direction record from Direct.t by typing a code prefix or by stepping
' forward and back with buttons or arrow keys. DirectionDesc holds the current record: its first
' character is the direction code, and the rest is the description shown in Label1. With the
' strict-direction setting on, every search and step repeats until VerifyDirectionCode accepts the
' code, based on the stored per-quadrant street flags. Enter stores the code and description with
' StoreCharVal, opens the next form chosen by stored settings and disposes this one. Scrolling
' position lives in RecordPointer, which is reset to 0 before a fresh start.
Imports Microsoft.WindowsCE.Forms
Public Class FDirection

    Dim DirectionDesc As String = ""
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Right-aligns both buttons with a 5-pixel margin; for example, a form width of 240 and a
        ' button width of 60 give Left 175.
        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5
        'Check to see if we are in landscape mode
        If SystemSettings.ScreenOrientation <> ScreenOrientation.Angle0 Then
            'Yes, so hide the SIP button
            SIPToggle.HideKeyboard()
        End If
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Returns True when the KeyPress should be swallowed. Enter also runs Button1_Click. Digits,
    ''' Backspace, Space and letters (65–90 upper case, 97–122 lower case) reach the text box, and
    ''' any other key is discarded.
    ''' </summary>
    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, ByVal e As System.EventArgs) As Boolean
        If KCode = Keys.Enter Then
            TrapKey = True
            Button1_Click(sender, e)
        ElseIf (KCode >= Keys.D0 And KCode <= Keys.D9) Or (KCode = Keys.Back) Or (KCode = Keys.Space) Or (KCode >= 65 And KCode <= 90) Or (KCode >= 97 And KCode <= 122) Then
            TrapKey = False
        Else
            'Discard other keys
            TrapKey = True
        End If
    End Function

    ''' <summary>
    ''' KeyUp counterpart: the right and left arrows step through the records exactly as the buttons
    ''' do and are marked handled, while other keys stay unhandled.
    ''' </summary>
    Private Function TrapKey2(ByVal KCode As String, ByVal sender As Object, ByVal e As System.EventArgs) As Boolean
        If KCode = Keys.Right Then
            '                                *  right arrow key
            TrapKey2 = True
            BtnRight_Click(sender, e)
        ElseIf KCode = Keys.Left Then
            '                                  *  left arrow key
            TrapKey2 = True
            BtnLeft_Click(sender, e)
        Else
            'Discard other keys
            TrapKey2 = False
        End If
    End Function

    Private Sub Textbox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        ' Asc turns the typed character into its character code for TrapKey's range checks.
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub

    Private Sub Textbox2_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyUp
        e.Handled = TrapKey2(e.KeyCode, sender, e)
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        '             * close form button pressed
        SelFuncForm = Nothing
        If SelFuncForm Is Nothing Then
            ' Returns to the function-selection form before this form is disposed.
            SelFuncForm = New FSelFunc
            SelFuncForm.Show()
            Dispose()
        End If
    End Sub

    ''' <summary>
    ''' ShowData writes "NOT FOUND" into Label1 when no usable record was found, so that text
    ''' decides whether Enter is accepted.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        '             * enter button pressed
        If Label1.Text <> "NOT FOUND" Then
            Button1.Visible = False
            Me.Refresh()
            '                      * save the direction field
            StoreCharVal(SaveDirectionVal, DirectionDesc.Substring(0, 1))
            '                      * save the description
            StoreCharVal(PreviousDirectCodeVal, DirectionDesc.Substring(0, 1))
            ' Substring(1) is everything after the code character, the same text ShowData puts in
            ' Label1.
            StoreCharVal(PrintDirectionVal, DirectionDesc.Substring(1))
            ' The next screen depends on stored settings. The CHALK program saves the direction
            ' again for chalking and moves to the chalking flow, the CCCALBANY client goes to
            ' FNumber, and everything else goes through GetNextForm.
            If GetCharVal(MenuProgramVal) = "CHALK" Then
                '                          * if from chalking then go to next chalking screen
                '                          * save the direction
                '                          * and the description for the ID field
                StoreCharVal(SaveChalkDirectionVal, DirectionDesc.Substring(0, 1))
                GetNextChalkingForm()
                Dispose()
            ElseIf GetCharVal(ClientName) = "CCCALBANY" Then
                NumberForm = Nothing
                If NumberForm Is Nothing Then
                    NumberForm = New FNumber
                    NumberForm.Show()
                    Dispose()
                End If
            Else
                GetNextForm("")
                Dispose()
            End If
        Else
            MsgBox("Invalid Direction")
        End If

    End Sub


    ''' <summary>
    ''' Chooses the starting record. Strict mode starts from PreviousDirectCodeVal and otherwise
    ''' from SaveDirectionVal; an empty stored value resets RecordPointer to 0 and takes the first
    ''' scroll result instead.
    ''' </summary>
    Private Sub FDirection_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If GetCharVal(LanguageType) = "SPANISH" Then
            Label3.Text = "ENTRE DIRECCIÓN:"
        End If
        TextBox2.SelectAll()
        TextBox2.Focus()
        If GetCharVal(StrictDirectionFlag) = "STRICTDIRECTION" Then
            If GetCharVal(PreviousDirectCodeVal) = "" Then
                RecordPointer = 0
                DirectionDesc = ScrollUpThroughFile("\dordalia\Direct.t")
            Else
                ' Searches by the stored one-character code, so the match length is 1.
                DirectionDesc = FindRecordLine(GetCharVal(PreviousDirectCodeVal), 1, "Direct.t")
            End If
            '        *  only use direction codes that are valid
            If VerifyDirectionCode(DirectionDesc.Substring(0, 1)) = False Then
                Do
                    DirectionDesc = ScrollUpThroughFile("\dordalia\Direct.t")
                Loop Until VerifyDirectionCode(DirectionDesc.Substring(0, 1)) = True
            End If
            ShowData()
        Else
            '       	* display down front streets if strict not turned on 
            If GetCharVal(SaveDirectionVal) = "" Then
                RecordPointer = 0
                DirectionDesc = ScrollUpThroughFile("\dordalia\Direct.t")
                ShowData()
            Else
                DirectionDesc = FindRecordLine(GetCharVal(SaveDirectionVal), 1, "Direct.t")
                ShowData()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Steps forward one record, and in strict mode also skips any record whose code
    ''' VerifyDirectionCode rejects.
    ''' </summary>
    Private Sub BtnRight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnRight.Click
        If GetCharVal(StrictDirectionFlag) = "STRICTDIRECTION" Then
            Do
                DirectionDesc = ScrollUpThroughFile("\dordalia\Direct.t")
            Loop Until VerifyDirectionCode(DirectionDesc.Substring(0, 1)) = True
        Else
            DirectionDesc = ScrollUpThroughFile("\dordalia\Direct.t")
        End If
        ShowData()
    End Sub

    ''' <summary>
    ''' Backward counterpart of BtnRight_Click, using ScrollDownThroughFile.
    ''' </summary>
    Private Sub BtnLeft_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnLeft.Click
        If GetCharVal(StrictDirectionFlag) = "STRICTDIRECTION" Then
            Do
                DirectionDesc = ScrollDownThroughFile("\dordalia\Direct.t")
            Loop Until VerifyDirectionCode(DirectionDesc.Substring(0, 1)) = True
        Else
            DirectionDesc = ScrollDownThroughFile("\dordalia\Direct.t")
        End If

        ShowData()
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        ' An empty box, for example after Backspace, leaves the current record and labels as they
        ' are.
        If TextBox2.Text.Length > 0 Then
            ' Looks up the typed text as an upper-case prefix of its own length; typing "n"
            ' searches for "N" with length 1. ShowData then puts the found code back into the box
            ' and selects it, so the next keystroke replaces it.
            DirectionDesc = FindRecordLine(TextBox2.Text.ToUpper, TextBox2.Text.Length, "Direct.t")
            If GetCharVal(StrictDirectionFlag) = "STRICTDIRECTION" Then
                If VerifyDirectionCode(DirectionDesc.Substring(0, 1)) = False Then
                    '            * check code ok if not then search down
                    '            * display
                    Do
                        DirectionDesc = ScrollDownThroughFile("\dordalia\Direct.t")
                    Loop Until VerifyDirectionCode(DirectionDesc.Substring(0, 1)) = True
                End If
            End If
            ShowData()
        End If
    End Sub

    Private Sub ShowData()
        ' Records shorter than 11 characters count as not found, so a usable record has the code
        ' character plus at least 10 characters of description.
        If DirectionDesc.Length >= 11 Then
            Label1.Text = DirectionDesc.Substring(1)
            '            * format and display data for each file record found
            TextBox2.Text = DirectionDesc.Substring(0, 1)
            TextBox2.SelectAll()
            TextBox2.Focus()
        Else
            '       * signal empty file
            Label1.Text = "NOT FOUND"
        End If
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Returns False when the code is disabled and True otherwise. N, S, E and W accept either
    ''' their digit (8, 2, 6, 4) or their letter, and NW, NE, SW and SE accept 7, 9, 1 and 3. Each
    ''' is rejected when its matching stored street flag equals "N". Code "5" is always rejected.
    ''' For example, "6" with SaveStreetEVal "N" gives False, and with any other value it gives
    ''' True.
    ''' </summary>
    Private Function VerifyDirectionCode(ByVal CodeToCheck As String)
        Dim CodeN As String = ""
        Dim CodeS As String = ""
        Dim CodeE As String
        Dim CodeW As String = ""
        Dim CodeSE As String
        Dim CodeSW As String
        Dim CodeNE As String
        Dim CodeNW As String
        CodeNW = ""
        CodeE = ""
        CodeNE = ""
        CodeSW = ""
        CodeSE = ""
        ' The flags are read again on every call, so a change to the street settings affects the
        ' very next check.
        CodeN = GetCharVal(SaveStreetNVal)      ' = pi^.e_quadrant_flag(1) = "N"
        CodeS = GetCharVal(SaveStreetSVal)      ' = pi^.e_quadrant_flag(2) = "N"
        CodeE = GetCharVal(SaveStreetEVal)      ' = pi^.e_quadrant_flag(3) = "N"
        CodeW = GetCharVal(SaveStreetWVal)      ' = pi^.e_quadrant_flag(4) = "N"
        CodeNW = GetCharVal(SaveStreetNWVal)      ' = pi^.e_quadrant_flag(5) = "N"
        CodeNE = GetCharVal(SaveStreetNEVal)      ' = pi^.e_quadrant_flag(6) = "N"
        CodeSW = GetCharVal(SaveStreetSWVal)      ' = pi^.e_quadrant_flag(7) = "N"
        CodeSE = GetCharVal(SaveStreetSEVal)      ' = pi^.e_quadrant_flag(8) = "N"
        If (CodeToCheck = "8" Or CodeToCheck = "N") AndAlso CodeN = "N" Then
            Return False
        ElseIf (CodeToCheck = "2" Or CodeToCheck = "S") AndAlso CodeS = "N" Then
            '             * code is disabled
            Return False
        ElseIf (CodeToCheck = "6" Or CodeToCheck = "E") AndAlso CodeE = "N" Then
            '             * code is disabled
            Return False
        ElseIf (CodeToCheck = "4" Or CodeToCheck = "W") AndAlso CodeW = "N" Then
            '             * code is disabled
            Return False
        ElseIf CodeToCheck = "7" And CodeNW = "N" Then
            '             * code is disabled
            Return False
        ElseIf CodeToCheck = "9" And CodeNE = "N" Then
            '             * code is disabled
            Return False
        ElseIf CodeToCheck = "1" And CodeSW = "N" Then
            '             * code is disabled
            Return False
        ElseIf CodeToCheck = "3" And CodeSE = "N" Then
            '             * code is disabled
            Return False
        ElseIf CodeToCheck = "5" Then
            '             * if center range do not accept a number
            Return False
        End If
        ' Any code not matched above passes, including letters other than N, S, E and W.
        Return True
    End Function

End Class
