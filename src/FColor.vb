''' <summary>
''' Lets the user choose a color, either from the bar code value or typed text already kept in
''' WorkingStorage, by typing a search prefix or by scrolling through the Color.a file with the
''' arrow buttons or arrow keys. Each search or scroll puts a record line in ColorDesc and shows its
''' first eight characters in Label1. On confirmation, Button1_Click writes the save and print
''' values to WorkingStorage, opens the next form and disposes this one, while Button2 returns to
''' the function selection form.
''' </summary>
Public Class FColor
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Current record line from the color file: characters 0 to 7 are the shown description and the
    ''' character at index 8 is the value saved on confirmation.
    ''' </summary>
    Dim ColorDesc As String = ""

    Private Sub Me_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Keeps both buttons pinned 5 pixels from the right edge when the form is resized.
        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5

        ' In any orientation other than Angle0 the soft keyboard is hidden.
        If Not Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation = Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0 Then
            SIPToggle.HideKeyboard()
        End If

        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Returns True when the key press should be swallowed. KCode arrives as the character code in
    ''' string form and is compared against key values, so 65 to 90 and 97 to 122 let upper- and
    ''' lowercase letters through, along with digits, backspace and space. Enter confirms the form.
    ''' </summary>
    Private Function TrapKey(ByVal KCode As String, ByVal sender As System.Object, ByVal e As System.EventArgs) As Boolean

        Select Case KCode
            Case Keys.Enter
                TrapKey = True
                Button1_Click(sender, e)
            Case Keys.D0 To Keys.D9, Keys.Back, Keys.Space, 65 To 90, 97 To 122
                TrapKey = False
            Case Else
                TrapKey = True  'gobble everything else
        End Select


    End Function

    ''' <summary>
    ''' Right and Left arrows scroll forward and back through the color file and mark the key
    ''' handled; all other keys are left alone.
    ''' </summary>
    Private Function TrapKey2(ByVal KCode As String, ByVal sender As System.Object, ByVal e As System.EventArgs) As Boolean

        Select Case KCode
            Case Keys.Right 'MoveNext to right
                TrapKey2 = True
                BtnRight_Click(sender, e)
            Case Keys.Left 'MoveBack to left
                TrapKey2 = True
                BtnLeft_Click(sender, e)
            Case Else
                TrapKey2 = False
        End Select

    End Function

    Private Sub Textbox2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub

    Private Sub Textbox2_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyUp
        e.Handled = TrapKey2(e.KeyCode, sender, e)
    End Sub

    ''' <summary>
    ''' Always creates and shows a new function selection form before disposing this one.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        'Return to the function selection form
        SelFuncForm = Nothing
        If SelFuncForm Is Nothing Then
            SelFuncForm = New FSelFunc
            SelFuncForm.Show()

            Me.Dispose()
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        'Store the color descriptor in the WS
        'First check for a description entered
        If Label1.Text <> "" Then
            Button1.Visible = False
            Me.Refresh()

            ' Lines shorter than nine characters carry no save character, so "X" is stored
            ' instead.
            If ColorDesc.Length >= 9 Then
                WorkingStorage.StoreCharVal(SaveColorVal, ColorDesc.Substring(8, 1))
            Else
                WorkingStorage.StoreCharVal(SaveColorVal, "X")
            End If

            WorkingStorage.StoreCharVal(PrintColorVal, Label1.Text.ToUpper)

            '   Get the next form to call
            GetNextForm("")
            Me.Dispose()
        Else
            ' An empty Label1 means neither a search nor a scroll produced a color, so the user is
            ' sent back to the text box.
            MsgBox("Color Required")
            TextBox2.SelectAll()
            TextBox2.Focus()
        End If
    End Sub

    Private Sub FColor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Using the WS get the color for the scanned bar code
        If WorkingStorage.GetCharVal(LanguageType) = "SPANISH" Then
            Label3.Text = "ENTRE COLOR:"
        End If

        TextBox2.SelectAll()
        TextBox2.Focus()

        ' Source priority is the bar code value first, then a previously typed color, and
        ' otherwise the first record of the file after RecordPointer is reset to 0.
        Dim BarCodeValue As String = ""
        BarCodeValue = WorkingStorage.GetCharVal(AutoColorVal)
        If BarCodeValue = "" Then
            '   If not from Bar Code get what they typed
            BarCodeValue = WorkingStorage.GetCharVal(PrintColorVal)
        End If

        If BarCodeValue = "" Then
            '   If not typed start at the beginning
            RecordPointer = 0
            ColorDesc = SearchData.ScrollUpThroughFile("\dordalia\Color.a")
        Else
            ' The whole stored value is used as the match length.
            ColorDesc = SearchData.FindRecordLine(BarCodeValue, BarCodeValue.Length, "Color.a")
        End If

        If ColorDesc.Length >= 9 Then
            Label1.Text = ColorDesc.Substring(0, 8)
        Else
            Label1.Text = TextBox2.Text.ToUpper
        End If

    End Sub

    Private Sub BtnRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRight.Click
        'Find the next entry in the color file.
        TextBox2.Text = ""
        TextBox2.Focus()
        ' Clears the search text so that scrolling and searching do not mix.
        ColorDesc = SearchData.ScrollUpThroughFile("\dordalia\Color.a")
        Label1.Text = ColorDesc.Substring(0, 8)
    End Sub

    Private Sub BtnLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLeft.Click
        'Find the prev entry in the color file.
        TextBox2.Text = ""
        TextBox2.Focus()
        ColorDesc = SearchData.ScrollDownThroughFile("\dordalia\Color.a")
        Label1.Text = ColorDesc.Substring(0, 8)
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        'Search the color file
        If TextBox2.Text.Length > 0 Then
            ' Matches on the uppercased typed prefix over its own length, for example "bl"
            ' searches "BL" with length 2. If no line of nine or more characters comes back, the
            ' typed text itself is shown.
            ColorDesc = SearchData.FindRecordLine(TextBox2.Text.ToUpper, TextBox2.Text.Length, "Color.a")

            If ColorDesc.Length >= 9 Then
                Label1.Text = ColorDesc.Substring(0, 8)
            Else
                Label1.Text = TextBox2.Text.ToUpper
            End If
        End If
    End Sub

End Class
