' Reads a licence plate on a form whose keyboard filter allows only letters, digits and Backspace,
' and keeps the text in upper case as the user types. On submit, a non-empty plate is saved in
' upper case to WorkingStorage, and MenuProgramVal picks the next step. BOOT returns to the main
' menu, CHALK and PARKIOU hand over to ProgramFlow, and any other value looks up the plate and
' opens FState. An empty plate is refused under those three modes, while other modes go on to
' FVin.
Imports Microsoft.WindowsCE.Forms
Public Class FPlate

    Private Sub FPlate_Paint(ByVal sender As Object, _
                             ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        ' keyboard deployment


        If WorkingStorage.GetCharVal(MenuProgramVal) = "PARKIOU" Then
            ' On the two listed phone models in PARKIOU mode, the keyboard is hidden on every
            ' repaint, not only once.
            If WorkingStorage.GetCharVal(PhoneModelVal) = "HTC Touch Pro2" Or _
            WorkingStorage.GetCharVal(PhoneModelVal) = "T-Mobile_Rhodium" Then 'pro2 
                'hide the keyboards
                SIPToggle.HideKeyboard()
            End If
        End If

    End Sub

    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize


        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5
        ' The text box spans the form width less 7 pixels, so it stretches when the screen
        ' rotates.
        TextBox1.Width = Me.Width - 7


        If SystemSettings.ScreenOrientation = ScreenOrientation.Angle0 Then
            'normal
        Else : SIPToggle.HideKeyboard()
        End If
        Me.Refresh()


    End Sub

    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, _
                             ByVal e As EventArgs) As Boolean

        ' VB gives And a higher precedence than Or, so the condition below is a set of ranges:
        ' digits 48–57, Backspace, A–Z 65–90 and a–z 97–122.
        If KCode = Keys.Enter Then
            TrapKey = True
            Button1_Click(sender, e)
        ElseIf KCode >= Keys.D0 And KCode <= Keys.D9 Or KCode = Keys.Back _
                        Or KCode >= Keys.A And KCode <= Keys.Z Or KCode >= 97 And KCode <= 122 Then
            ' Returning False leaves the key to the text box, so allowed characters are typed
            ' normally.
            TrapKey = False
        Else
            ' Any other character is swallowed; for example, "-" (code 45) returns True and never
            ' appears.
            TrapKey = True
        End If
    End Function


    Private Sub Textbox1_KeyPress(ByVal sender As Object, _
                                 ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress

        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click


        starter.SelFuncForm = Nothing

        If (starter.SelFuncForm Is Nothing) Then
            'show the main form

            starter.SelFuncForm = New FSelFunc()
            starter.SelFuncForm.Show()
            Me.Dispose()
        End If


    End Sub


    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' An empty box falls through to the Else branch, where the mode decides between an error
        ' message and the VIN form.
        If TextBox1.Text <> "" Then

            WorkingStorage.StoreCharVal(PrintPlateVal, TextBox1.Text.ToUpper)
            WorkingStorage.StoreCharVal(SavePlateVal, TextBox1.Text.ToUpper)

            If WorkingStorage.GetCharVal(MenuProgramVal) = "BOOT" Then

                Me.Button1.Visible = False
                Me.Refresh()
                starter.SelFuncForm = Nothing

                If (starter.SelFuncForm Is Nothing) Then
                    'show the main form

                    starter.SelFuncForm = New FSelFunc()
                    starter.SelFuncForm.Show()
                    Me.Dispose()
                End If

            ElseIf WorkingStorage.GetCharVal(MenuProgramVal) = "CHALK" Then
                ' Chalking also keeps the plate under its own key before ProgramFlow chooses the
                ' next chalking form.
                WorkingStorage.StoreCharVal(SaveChalkPlateVal, TextBox1.Text.ToUpper)
                Me.Button1.Visible = False

                ProgramFlow.GetNextChalkingForm()
                Me.Dispose()

            ElseIf WorkingStorage.GetCharVal(MenuProgramVal) = "PARKIOU" Then
                Me.Button1.Visible = False


                ProgramFlow.GetNextIOUForm()
                Me.Dispose()

            Else

                ' In the default mode, GetPlateInfo runs before FState opens, so that form can use
                ' what it produced.
                Me.TextBox1.Visible = False
                Me.Refresh()


                PlateInfo.GetPlateInfo()


                starter.StateForm = Nothing

                If starter.StateForm Is Nothing Then
                    starter.StateForm = New FState

                    starter.StateForm.Show()
                    Me.Dispose()
                End If
            End If
        Else

            ' These three modes cannot go on without a plate, so the message is shown and the
            ' cursor returned to the box.
            If WorkingStorage.GetCharVal(MenuProgramVal) = "BOOT" Then
                Me.Label1.Text = "Plate Required"
                Me.TextBox1.Focus()

            ElseIf WorkingStorage.GetCharVal(MenuProgramVal) = "CHALK" Then
                Me.Label1.Text = "Plate Required"
                Me.TextBox1.Focus()

            ElseIf WorkingStorage.GetCharVal(MenuProgramVal) = "PARKIOU" Then
                Me.Label1.Text = "Plate Required"
                Me.TextBox1.Focus()
            Else
                ' The default mode moves on to the VIN form when no plate is typed.
                Me.TextBox1.Visible = False
                Me.Refresh()

                starter.VinForm = Nothing

                If (starter.VinForm Is Nothing) Then
                    'show the VIN form

                    starter.VinForm = New FVin()
                    starter.VinForm.Show()
                    Me.Dispose()
                End If
            End If

        End If
    End Sub

    Private Sub FPlate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If WorkingStorage.GetCharVal(LanguageType) = "SPANISH" Then
            Me.Label3.Text = "NÚMERO DE TABLILLA:"
        End If


        Me.TextBox1.Focus()
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        ' Any "Plate Required" message is cleared as soon as the user edits the text.
        Me.Label1.Text = ""
        Me.TextBox1.Text = TextBox1.Text.ToUpper
        ' Setting Text moves the caret, so it is put back at the end to let typing carry on after
        ' the last character.
        Me.TextBox1.SelectionStart = Me.TextBox1.Text.Length
    End Sub
End Class
