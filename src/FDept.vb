' Lets the user pick a department from the "dept.t" file, either by typing its code or by stepping
' through the file with the arrow buttons or keys. Every path leaves the matching record line in
' DeptDesc and updates Label1 from it. A record counts as found only if it is at least 19
' characters long. Button1, or Enter, accepts the department shown, stores parts of DeptDesc in
' WorkingStorage and moves to the next setup form. Button2 returns to FSelFunc.
Partial Public Class FDept

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Holds the last record line read from the department file, with the code in characters 0–1
    ''' and the description from character 2 on.
    ''' </summary>
    Dim DeptDesc As String = ""
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ''IF THERE IS AN ILLEGAL SIP HANDLE IT 
        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5
        ' Any orientation other than Angle0 hides the soft keyboard after the buttons are kept 5
        ' pixels from the right edge.
        If Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation <> Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0 Then
            ' the sensor changed the screen orientation.
            SIPToggle.HideKeyboard()

        End If
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Runs on KeyPress: returning False lets digits, letters, Backspace and Space reach the
    ''' textbox, and True swallows everything else. Enter is swallowed too but first accepts the
    ''' department, like Button1.
    ''' </summary>
    Private Function TrapKey(ByVal KCode As String, ByVal sender As System.Object, ByVal e As System.EventArgs) As Boolean


        If KCode = Keys.Enter Then
            TrapKey = True
            Button1_Click(sender, e)

        ElseIf KCode >= Keys.D0 And KCode <= Keys.D9 Or KCode = Keys.Back Or KCode = Keys.Space Or _
                KCode >= 65 And KCode <= 90 Or KCode >= 97 And KCode <= 122 Then

            TrapKey = False
        Else
            TrapKey = True
        End If

    End Function
    ''' <summary>
    ''' Runs on KeyUp so the Left and Right arrows scroll records, while other keys pass through.
    ''' </summary>
    Private Function TrapKey2(ByVal KCode As String, ByVal sender As System.Object, ByVal e As System.EventArgs) As Boolean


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
    Private Sub Textbox2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub
    Private Sub Textbox2_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyUp
        e.Handled = TrapKey2(e.KeyCode, sender, e)
    End Sub
    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

        ' A one-character code is not looked up. For "AB" the search matches on 2 characters,
        ' uppercased.
        If TextBox2.Text.Length > 1 Then

            DeptDesc = SearchData.FindRecordLine(TextBox2.Text.ToUpper, TextBox2.Text.Length, "dept.t")

            If DeptDesc.Length >= 19 Then

                Label1.Text = DeptDesc.Substring(2)


            Else
                Label1.Text = "NOT FOUND"

            End If
            ' Selecting the text lets the next keystrokes replace the whole code.
            TextBox2.SelectAll()
            TextBox2.Focus()

        Else
            Label1.Text = "NOT FOUND"
        End If

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        SelFuncForm = Nothing
        If SelFuncForm Is Nothing Then
            SelFuncForm = New FSelFunc
            SelFuncForm.Show()
            Me.Dispose()

        End If

    End Sub
    Private Sub FDept_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


        TextBox2.SelectAll()
        TextBox2.Focus()
        ' Resets the shared record position before the first scroll, so the form always opens on
        ' the same record.
        RecordPointer = 0
        DeptDesc = SearchData.ScrollUpThroughFile("\dordalia\dept.t")

        ShowData()
    End Sub
    Private Sub BtnLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLeft.Click


        DeptDesc = SearchData.ScrollDownThroughFile("\dordalia\dept.t")

        ShowData()

    End Sub

    Private Sub BtnRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRight.Click

        DeptDesc = SearchData.ScrollUpThroughFile("\dordalia\dept.t")
        ShowData()
    End Sub
    Private Sub ShowData()

        If DeptDesc.Length >= 19 Then

            Label1.Text = DeptDesc.Substring(2)
            ' Writing the code into TextBox2 raises TextChanged whenever the text changes, which
            ' looks up that code again and sets DeptDesc from the result.
            TextBox2.Text = DeptDesc.Substring(0, 2)

            TextBox2.SelectAll()
            TextBox2.Focus()

        Else
            Label1.Text = "NOT FOUND"
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Label1.Text <> "NOT FOUND" Then
            Button1.Visible = False
            Me.Refresh()

            ' The 19-character minimum makes index 18 valid. For a 20-character record, the code
            ' comes from characters 0–1 and the single character at index 18 is saved separately.
            WorkingStorage.StoreCharVal(SaveDeptVal, DeptDesc.Substring(18, 1))
            WorkingStorage.StoreCharVal(PrintDeptVal, DeptDesc.Substring(0, 2))
            ProgramFlow.GetNextSetupForm()
            Me.Dispose()
        Else
            MsgBox("Invalid Department")
            TextBox2.SelectAll()
            TextBox2.Focus()
        End If


    End Sub

End Class
