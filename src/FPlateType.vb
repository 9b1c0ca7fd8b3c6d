' Lets the user pick a plate type from records in a type file, either by typing its one-character
' code or by browsing with arrow buttons or arrow keys. PlateTypeDesc holds the current record
' line: its first character is the code and its text from index 3 on is the description. Label1
' shows that description or "NOT FOUND", and Button1_Click checks that label text before
' accepting. On acceptance the code and description are stored under SaveTypeVal and PrintTypeVal,
' and GetNextForm moves on.
Imports Microsoft.WindowsCE.Forms
Imports System.Drawing.Color

Public Class FPlateType
    Private PlateTypeDesc As String = ""

    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5
        If SystemSettings.ScreenOrientation <> ScreenOrientation.Angle0 Then
            SIPToggle.HideKeyboard()
        End If
        Me.Refresh()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        starter.SelFuncForm = Nothing
        If starter.SelFuncForm Is Nothing Then
            starter.SelFuncForm = New FSelFunc
            starter.SelFuncForm.Show()
            Me.Dispose()
        End If
    End Sub

    Private Sub FPlateType_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If GetCharVal(LanguageType) = "SPANISH" Then
            Label3.Text = "TIPO DE TABLILLA:"
        End If
        TextBox2.SelectAll()
        TextBox2.Focus()
        'Get record data
        starter.RecordPointer = 0
        ' RecordPointer is reset to 0 just before scrolling up, so browsing starts from the
        ' beginning of the file.
        PlateTypeDesc = SearchData.ScrollUpThroughFile("\dordalia\type.t")
        ShowData()
    End Sub

    Private Sub BtnLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLeft.Click
        ' The left button scrolls down and the right button scrolls up through the file. Both
        ' depend on the shared starter.RecordPointer position.
        PlateTypeDesc = SearchData.ScrollDownThroughFile("\dordalia\type.t")
        ShowData()
    End Sub

    Private Sub BtnRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRight.Click
        PlateTypeDesc = SearchData.ScrollUpThroughFile("\dordalia\type.t")
        ShowData()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Label1.Text <> "NOT FOUND" Then
            Button1.Visible = False
            Me.Refresh()
            ' Given a line such as "A  PASSENGER", the saved code is "A" and the printed
            ' description is "PASSENGER".
            StoreCharVal(SaveTypeVal, PlateTypeDesc.Substring(0, 1))
            StoreCharVal(PrintTypeVal, PlateTypeDesc.Substring(3))
            GetNextForm("")
            Me.Dispose()
        Else
            MsgBox("Invalid Type")
            TextBox2.SelectAll()
            TextBox2.Focus()
        End If
    End Sub

    Private Sub ShowData()
        ' Browsed records shorter than 11 characters count as not found. Setting TextBox2.Text
        ' raises TextChanged when the code differs, and that handler looks the record up again by
        ' the code.
        If PlateTypeDesc.Length >= 11 Then
            Label1.Text = PlateTypeDesc.Substring(3)
            TextBox2.Text = PlateTypeDesc.Substring(0, 1)
            TextBox2.SelectAll()
            TextBox2.Focus()
        Else
            Label1.Text = "NOT FOUND"
        End If
    End Sub

    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, _
            ByVal e As System.EventArgs) As Boolean
        If KCode = Keys.Enter Then
            TrapKey = True
            Button1_Click(sender, e)
            Exit Function
        End If
        ' Same letter, digit and backspace filter as the plate history form, but space is also let
        ' through.
        If (KCode >= Keys.D0 And KCode <= Keys.D9) Or KCode = Keys.Back Or KCode = Keys.Space Or _
                (KCode >= 65 And KCode <= 90) Or _
                (KCode >= 97 And KCode <= 122) Then
            TrapKey = False

        Else
            TrapKey = True
        End If

    End Function

    Private Function TrapKey2(ByVal KCode As String, ByVal sender As Object, _
        ByVal e As System.EventArgs) As Boolean
        ' Arrow keys are handled on KeyUp rather than KeyPress because they produce no character.
        ' They scroll the same way as the buttons.
        If KCode = Keys.Right Then
            TrapKey2 = True
            BtnRight_Click(sender, e)
            Exit Function
        End If
        If KCode = Keys.Left Then
            TrapKey2 = True
            BtnLeft_Click(sender, e)
        Else
            TrapKey2 = False
        End If

    End Function

    Private Sub Textbox2_KeyPress(ByVal sender As System.Object, _
                    ByVal e As System.Windows.Forms.KeyPressEventArgs) _
                    Handles TextBox2.KeyPress
        e.Handled = Me.TrapKey(Asc(e.KeyChar), sender, e)

    End Sub

    Private Sub Textbox2_KeyUp(ByVal sender As System.Object, _
           ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyUp
        e.Handled = Me.TrapKey2(e.KeyCode, sender, e)
    End Sub
    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles TextBox2.TextChanged

        ' The typed text and its length are passed to FindRecordLine for type.t. A result of at
        ' least 4 characters is enough to show a description here. The text is reselected so the
        ' next key replaces it.
        If TextBox2.Text.Length > 0 Then
            PlateTypeDesc = SearchData.FindRecordLine(TextBox2.Text.ToUpper(), _
                TextBox2.Text.Length, "type.t")
            If PlateTypeDesc.Length >= 4 Then
                Label1.Text = PlateTypeDesc.Substring(3)
            Else
                Label1.Text = "NOT FOUND"
            End If
            TextBox2.SelectAll()
            TextBox2.Focus()
        End If
    End Sub
End Class
