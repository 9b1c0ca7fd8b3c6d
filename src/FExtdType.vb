' Lets the user pick an extended type from the records of EXTDTYPE.A and saves the chosen one for
' the next form. On load it shows the record matching the previously saved key, or starts
' scrolling from record pointer 0 when none is saved. Typing in TextBox2 searches by prefix, and
' the arrow buttons or arrow keys step through the file via the shared RecordPointer. Every lookup
' leaves the raw record in ExtdTypeDesc, which ShowData and Button1_Click then slice. Each record
' needs at least 23 characters: a 20-character description followed by a 3-character code.
Imports Microsoft.WindowsMobile.Status
Imports System.Runtime.InteropServices
Imports Microsoft.WindowsCE.Forms
Public Class FExtdType
    Private ExtdTypeDesc As String = ""

    ''' <summary>
    ''' Keeps both buttons right-aligned 5 pixels from the edge and hides the soft keyboard in any
    ''' orientation other than Angle0.
    ''' </summary>
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5
        If SystemSettings.ScreenOrientation <> ScreenOrientation.Angle0 Then
            SIPToggle.HideKeyboard()
        End If
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Enter confirms the selection. Digits, backspace, space and ASCII letters (65-90, 97-122)
    ''' pass through to the textbox, and every other character is swallowed by returning True.
    ''' </summary>
    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, ByVal e As System.EventArgs) As Boolean
        If KCode = Keys.Enter Then
            TrapKey = True
            Button1_Click(sender, e)
        ElseIf (KCode >= Keys.D0 And KCode <= Keys.D9) Or (KCode = Keys.Back) Or (KCode = Keys.Space) Or (KCode >= 65 And KCode <= 90) Or (KCode >= 97 And KCode <= 122) Then
            TrapKey = False
        Else
            TrapKey = True
        End If

    End Function
    ''' <summary>
    ''' Right arrow steps up through the file and Left arrow steps down; other keys are left
    ''' unhandled.
    ''' </summary>
    Private Function TrapKey2(ByVal KCode As String, ByVal sender As Object, ByVal e As System.EventArgs) As Boolean
        If KCode = Keys.Right Then
            TrapKey2 = True
            BtnRight_Click(sender, e)
        ElseIf KCode = Keys.Left Then
            TrapKey2 = True
            BtnLeft_Click(sender, e)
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

    ''' <summary>
    ''' SelFuncForm is cleared first, so a new FSelFunc is always created before this form is
    ''' disposed.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        SelFuncForm = Nothing
        If SelFuncForm Is Nothing Then
            SelFuncForm = New FSelFunc
            SelFuncForm.Show()
            Me.Dispose()
        End If
    End Sub


    Private Sub FExtdType_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        TextBox2.SelectAll()
        TextBox2.Focus()

        Dim PreviousExtdType As String = ""
        ' The saved key is the 20-character description stored by Button1_Click, so the search
        ' matches on all 20 characters.
        PreviousExtdType = GetCharVal(PreviousExtdTypeCodeVal)
        If PreviousExtdType = "" Then
            RecordPointer = 0
            ExtdTypeDesc = ScrollUpThroughFile("\dordalia\EXTDTYPE.A")
        Else
            'First show where pointer is via key stored in WorkStore348
            ExtdTypeDesc = FindRecordLine(PreviousExtdType, PreviousExtdType.Length, "EXTDTYPE.A")
        End If

        ShowData()
    End Sub

    Private Sub ShowData()

        ' Records shorter than 23 characters count as not found, because Button1_Click reads
        ' characters 20 to 22 as the code.
        If ExtdTypeDesc.Length >= 23 Then
            Label1.Text = ExtdTypeDesc.Substring(0, 20)
            TextBox2.SelectAll()
            TextBox2.Focus()

        Else
            Label1.Text = "NOT FOUND"
        End If


    End Sub

    Private Sub BtnRight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnRight.Click
        'show info for record - 1 record back
        ExtdTypeDesc = ScrollUpThroughFile("\dordalia\EXTDTYPE.A")
        ShowData()

    End Sub

    Private Sub BtnLeft_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnLeft.Click
        ExtdTypeDesc = ScrollDownThroughFile("\dordalia\EXTDTYPE.A")
        ShowData()
    End Sub

    ''' <summary>
    ''' The NOT FOUND check stops Substring(20, 3) from running on a record that is too short. For a
    ''' 23-character record, characters 0-19 become the print text and the previous key, and
    ''' characters 20-22 become the saved code.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Label1.Text <> "NOT FOUND" Then
            Button1.Visible = False
            Me.Refresh()
            StoreCharVal(SaveExtdTypeVal, ExtdTypeDesc.Substring(20, 3))
            StoreCharVal(PrintExtdTypeVal, ExtdTypeDesc.Substring(0, 20))
            StoreCharVal(PreviousExtdTypeCodeVal, ExtdTypeDesc.Substring(0, 20))
            GetNextForm("")
            Me.Dispose()
            Exit Sub
        End If
        MsgBox("Invalid Type")
        TextBox2.SelectAll()
        TextBox2.Focus()
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        If TextBox2.Text.Length > 0 Then
            ' Searches on the uppercased typed prefix, using its length as the match width: typing
            ' "ab" searches for "AB" over 2 characters. Clearing the box skips the search and
            ' leaves the last result on screen.
            ExtdTypeDesc = FindRecordLine(TextBox2.Text.ToUpper, TextBox2.Text.Length, "EXTDTYPE.A")
            If ExtdTypeDesc.Length >= 23 Then
                Label1.Text = ExtdTypeDesc.Substring(0, 20)

            Else
                Label1.Text = "NOT FOUND"
            End If
            TextBox2.Focus()
        End If

    End Sub
End Class
