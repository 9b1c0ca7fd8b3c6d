''' <summary>
''' Takes a permit number, searches the boot list for it and opens a new details screen with the
''' result, while ESC goes back to the function menu. The number is handed on through working
''' storage, not to the next form directly, so FDetails has to read it from there. Enter in the text
''' box runs the same handler as the OK button.
''' </summary>
Public Class FLAMTAPermit


    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' Both buttons stay 5 pixels from the right edge, so they follow the form's width when the
        ' screen rotates.
        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5

        If Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation = Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0 Then
            'normal
        Else : SIPToggle.HideKeyboard()
        End If
        Me.Refresh()

    End Sub

    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, _
                             ByVal e As EventArgs) As Boolean

        ' KCode holds the character code as text: Enter gives Asc 13, passed as "13", which
        ' compares numerically equal to Keys.Enter (13).
        If KCode = Keys.Enter Then
            TrapKey = True
            Button1_Click(sender, e)
        Else
            TrapKey = False
        End If
    End Function


    Private Sub Textbox2_KeyPress(ByVal sender As Object, _
                                 ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress

        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The button is hidden first so a second tap cannot start another search while this one
        ' runs.
        Me.Button1.Visible = False
        Me.Refresh()

        ' Slot 81 = "PERMIT" before the search, so a miss reads PERMIT CLEAR on the details screen.
        WorkingStorage.StoreCharVal(MenuProgramVal, "PERMIT")
        WorkingStorage.StoreCharVal(SavePermitVal, Me.TextBox2.Text.ToUpper)
        BootRoutines.GetBootList("|X" + WorkingStorage.GetCharVal(SavePermitVal), 1, 1)

        starter.DetailsForm = Nothing
        If starter.DetailsForm Is Nothing Then
            starter.DetailsForm = New FDetails
            starter.DetailsForm.Show()
            Me.Dispose()
        End If

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        starter.SelFuncForm = Nothing

        If (starter.SelFuncForm Is Nothing) Then
            'show the main form

            starter.SelFuncForm = New FSelFunc()
            starter.SelFuncForm.Show()
            Me.Dispose()
        End If
    End Sub

    Private Sub FLAMTAPermit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If WorkingStorage.GetCharVal(LanguageType) = "SPANISH" Then

            Me.Label3.Text = "NÚMERO DE PERMISO:"
        End If


        Me.TextBox2.SelectAll()

        Me.TextBox2.Focus()
    End Sub
End Class
