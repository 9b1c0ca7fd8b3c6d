''' <summary>
''' Lets the user pick a record from Make.a, either by typing text that is searched on every edit or
''' by stepping through the file with the arrow keys or the two arrow buttons. The current record
''' line is kept in MakeDesc and shared by all handlers, and its first 16 characters are shown in
''' Label1. Confirming stores characters 16-17 of the record and the label text, then hands over to
''' the next form and disposes this one.
''' </summary>
Public Class FMake
    Dim MakeDesc As String = ""

    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Both buttons are pinned to the right edge with a 5-pixel margin.
        Me.Button2.Left = Me.Width - Me.Button2.Width - 5
        Me.Button1.Left = Me.Width - Me.Button1.Width - 5

        If Not Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation = Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0 Then
            HideKeyboard()
        End If

        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Returns True to swallow the keystroke. Enter confirms through Button1_Click; digits,
    ''' Backspace, Space and ASCII letters (65-90, 97-122) pass through; anything else, such as '-'
    ''' (45), is dropped.
    ''' </summary>
    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, _
   ByVal e As System.EventArgs) As Boolean
        'Enter Key
        If KCode = Keys.Enter Then		 'enter key
            TrapKey = True
            Button1_Click(sender, e)
        ElseIf (KCode >= Keys.D0 And KCode <= Keys.D9) Or KCode = Keys.Back Or KCode = Keys.Space Or (Kcode >= 65 And KCode <= 90) Or (Kcode >= 97 And KCode <= 122) Then
            TrapKey = False
        Else
            TrapKey = True
        End If
    End Function
    ''' <summary>
    ''' Runs on KeyUp: Right and Left step through the records like the buttons, and other keys are
    ''' left unhandled.
    ''' </summary>
    Private Function TrapKey2(ByVal KCode As String, ByVal sender As Object, _
       ByVal e As System.EventArgs) As Boolean
        ' move right '
        If KCode = Keys.Right Then		 'right arror key
            TrapKey2 = True
            BtnRight_Click(sender, e)
            'move left'
        ElseIf KCode = Keys.Left Then		 'left arror key
            TrapKey2 = True
            BtnLeft_Click(sender, e)
        Else
            TrapKey2 = False

        End If
    End Function

    Private Sub Textbox2_KeyPress(ByVal sender As Object, _
ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub

    Private Sub Textbox2_KeyUp(ByVal sender As Object, _
ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyUp
        e.Handled = TrapKey2(e.KeyCode, sender, e)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Clearing first makes the check below always true, so a new selection form is built each
        ' time.
        SelFuncForm = Nothing     'Have to reset the module wide variable
        If SelFuncForm Is Nothing Then
            SelFuncForm = New FSelFunc
            SelFuncForm.Show()
            Dispose()
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        If Label1.Text <> "" Then
            Button1.Visible = False
            Me.Refresh()
            ' Records of 18 or more characters carry a two-character code at indexes 16-17; typed
            ' text with no matching record stores XX instead.
            If MakeDesc.Length >= 18 Then
                StoreCharVal(SaveMakeVal, MakeDesc.Substring(16, 2))
            Else
                StoreCharVal(SaveMakeVal, "XX")
            End If
            StoreCharVal(PrintMakeVal, Label1.Text.ToUpper)
            GetNextForm("")
            Me.Dispose()	  			   'Kill this form.
        Else
            MsgBox("Make Required")
            TextBox2.SelectAll()
            TextBox2.Focus()
        End If
    End Sub

    Private Sub FMake_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If GetCharVal(LanguageType) = "SPANISH" Then
            Label3.Text = "ENTRE MARCA:"
        End If
        TextBox2.SelectAll()
        TextBox2.Focus()

        Dim MakeStr As String = ""
        ' The search is seeded from AutoMakeVal first, then from PrintMakeVal.
        MakeStr = GetCharVal(AutoMakeVal)
        If MakeStr = "" Then
            MakeStr = GetCharVal(PrintMakeVal)
        End If
        ' With no stored value the file scan restarts at record zero; otherwise the stored string
        ' is matched using its full length.
        If MakeStr = "" Then
            RecordPointer = 0
            MakeDesc = ScrollUpThroughFile("\dordalia\Make.a")
        Else
            MakeDesc = FindRecordLine(MakeStr, MakeStr.Length, "Make.a")
        End If
        If MakeDesc.Length >= 18 Then
            Label1.Text = MakeDesc.Substring(0, 16)
        Else
            Label1.Text = TextBox2.Text.ToUpper
        End If
    End Sub

    Private Sub BtnRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRight.Click
        ' Clearing the text raises TextChanged, which does nothing for empty text, so the scrolled
        ' record shown below is not overwritten.
        TextBox2.Text = ""
        TextBox2.Focus()
        MakeDesc = ScrollUpThroughFile("\dordalia\Make.a")
        Label1.Text = MakeDesc.Substring(0, 16)
    End Sub

    Private Sub BtnLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLeft.Click
        TextBox2.Text = ""
        TextBox2.Focus()
        MakeDesc = ScrollDownThroughFile("\dordalia\Make.a")
        Label1.Text = MakeDesc.Substring(0, 16)
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        If TextBox2.Text.Length > 0 Then

            ' Each edit searches Make.a for the uppercased text, passing its length; a result
            ' under 18 characters shows the typed text instead, which Button1 then saves with code
            ' XX.
            MakeDesc = FindRecordLine(TextBox2.Text.ToUpper, TextBox2.Text.Length, "Make.a")
            If MakeDesc.Length >= 18 Then
                Label1.Text = MakeDesc.Substring(0, 16)
            Else
                Label1.Text = TextBox2.Text.ToUpper
            End If
        End If
    End Sub

End Class
