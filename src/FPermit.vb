' Collects a permit number on a small-screen form and passes it on to the rest of the program. The
' number is saved in upper case into WorkingStorage under both a print key and a save key, and
' then ProgramFlow picks the next form. Pressing Enter in the text box works the same as tapping
' Button1. Button2 drops the entry and reopens a new FSelFunc main form.
Imports System.Runtime.InteropServices
Imports Microsoft.WindowsCE.Forms
Public Class FPermit


    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' Both buttons stay 5 pixels from the right edge; for example, a form 240 wide with a
        ' 60-wide button gives Left = 175.
        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5

        ' Any orientation other than Angle0 hides the soft keyboard, so it does not cover the
        ' controls.
        If SystemSettings.ScreenOrientation = ScreenOrientation.Angle0 Then
            'normal
        Else : SIPToggle.HideKeyboard()
        End If
        Me.Refresh()

    End Sub

    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, _
                             ByVal e As EventArgs) As Boolean

        ' Enter submits the form and marks the key handled, so no newline reaches the box; all
        ' other keys pass through untouched.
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
        ' The button is hidden and the form repainted before the work starts, so a second tap
        ' cannot submit the same entry twice.
        Me.Button1.Visible = False
        Me.Refresh()



        WorkingStorage.StoreCharVal(PrintPermitVal, Me.TextBox2.Text.ToUpper)
        WorkingStorage.StoreCharVal(SavePermitVal, Me.TextBox2.Text.ToUpper)


        ProgramFlow.GetNextForm("")

        Me.Dispose()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' The reference is cleared before the check, so a fresh FSelFunc is built rather than an
        ' earlier one reused.
        starter.SelFuncForm = Nothing

        If (starter.SelFuncForm Is Nothing) Then
            'show the main form

            starter.SelFuncForm = New FSelFunc()
            starter.SelFuncForm.Show()
            Me.Dispose()
        End If
    End Sub

    Private Sub FPermit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If WorkingStorage.GetCharVal(LanguageType) = "SPANISH" Then

            Me.Label3.Text = "NÚMERO DE PERMISO:"
        End If


        ' All text is selected before focus is set, so the first keystroke replaces any earlier
        ' entry.
        Me.TextBox2.SelectAll()

        Me.TextBox2.Focus()
    End Sub
End Class
