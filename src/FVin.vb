' A form for entering a vehicle's VIN. Typed keys are filtered to letters, digits and backspace,
' and Enter or the first button submits. On submit, WorkingStorage values are chosen from the
' entry's length, the default state and any stored driver's licence. The form then hands off to
' ProgramFlow.GetNextForm or opens the plate form, and disposes itself. The second button returns
' to the function-selection form.
Option Explicit On

Imports System.Windows.Forms
Imports Microsoft.WindowsCE.Forms

Public Class FVin

    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Resize methods
        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5
        TextBox1.Width = Me.Width - 7

        ' The soft keyboard is hidden whenever the screen is rotated away from its default
        ' orientation.
        If SystemSettings.ScreenOrientation <> Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0 Then
            SIPToggle.HideKeyboard()
        End If

        Refresh()
    End Sub

    ''' <summary>
    ''' Returns True when the key should be swallowed, because KeyPress uses the result as
    ''' e.Handled. KCode holds a character code as a string and is compared numerically. Enter (13)
    ''' submits the form. Digits (48-57), backspace (8), A-Z (65-90) and a-z (97-122) pass through.
    ''' For example, "-" is 45, so it is blocked.
    ''' </summary>
    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, ByVal e As EventArgs) As Boolean
        If KCode = Keys.Enter Then
            TrapKey = True
            Button1_Click(sender, e)
        ElseIf KCode >= Keys.D0 And KCode <= Keys.D9 Or KCode = Keys.Back Or KCode >= 65 And KCode <= 90 Or KCode >= 97 And KCode <= 122 Then
            TrapKey = False
        Else
            TrapKey = True
        End If
    End Function

    Private Sub Textbox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        ' Key press even on Textbox
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub
    Private Function TrapKey(ByVal KCode As String) As Boolean
        If KCode >= Keys.D0 And KCode <= Keys.D9 Or KCode = Keys.Back Or KCode >= 65 And KCode <= 90 Or KCode >= 97 And KCode <= 122 Then
            TrapKey = False
        Else
            TrapKey = True
        End If
    End Function

    Private Sub FVin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only the label text changes for Spanish.
        If WorkingStorage.GetCharVal(LanguageType) = "SPANISH" Then
            Label3.Text = "VIN:"
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        'Escape back to select function screen
        starter.SelFuncForm = Nothing
        If starter.SelFuncForm Is Nothing Then
            starter.SelFuncForm = New FSelFunc()
            starter.SelFuncForm.Show()
            Me.Dispose()
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        'Store VIN or Federal number in working storage

        If TextBox1.Text.Length <> 17 And TextBox1.Text.Length > 0 Then
            If MsgBox("VIN number should be 17 digits, continue anyway?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                Exit Sub
            End If
        End If
        ' With a Puerto Rico default, 1-8 characters are taken as a plate rather than a VIN. Only
        ' the state and plate values are stored.
        If TextBox1.Text.Length <= 8 And TextBox1.Text.Length > 0 And WorkingStorage.GetCharVal(DefaultState) = "PR" Then
            Button1.Visible = False
            Me.Refresh()

            WorkingStorage.StoreCharVal(SaveStateVal, "PR")
            WorkingStorage.StoreCharVal(PrintStateVal, "PUERTO RICO")

            WorkingStorage.StoreCharVal(SavePlateVal, TextBox1.Text.ToUpper)
            WorkingStorage.StoreCharVal(PrintPlateVal, TextBox1.Text.ToUpper)
            ProgramFlow.GetNextForm("")
            Me.Dispose()
        ElseIf TextBox1.Text = "" And WorkingStorage.GetCharVal(SaveDriversLicVal) = "" Then
            Button1.Visible = False
            Me.Refresh()

            starter.PlateForm = Nothing
            If starter.PlateForm Is Nothing Then
                starter.PlateForm = New FPlate()
                starter.PlateForm.Show()
                Me.Dispose()
            End If
        ElseIf TextBox1.Text = "" And WorkingStorage.GetCharVal(SaveDriversLicVal) <> "" Then
            Button1.Visible = False
            Me.Refresh()

            'if TextBox1.Text is empty and SaveDriversLicVal contains info, then store "NOPLATE"
            WorkingStorage.StoreCharVal(SavePlateVal, "NOPLATE")
            ' The text is empty here, so the print plate and VIN are stored as empty strings.
            WorkingStorage.StoreCharVal(PrintPlateVal, TextBox1.Text.ToUpper)
            WorkingStorage.StoreCharVal(SaveVinVal, TextBox1.Text.ToUpper)
            WorkingStorage.StoreCharVal(SaveMonthVal, "")

            ProgramFlow.GetNextForm("")
            Me.Dispose()
        Else
            ' Any other entry is kept as the VIN and also printed as the plate, while the saved
            ' plate becomes NOPLATE.
            Button1.Visible = False
            Me.Refresh()

            WorkingStorage.StoreCharVal(SavePlateVal, "NOPLATE")
            WorkingStorage.StoreCharVal(PrintPlateVal, TextBox1.Text.ToUpper)
            WorkingStorage.StoreCharVal(SaveVinVal, TextBox1.Text.ToUpper)
            WorkingStorage.StoreCharVal(SaveMonthVal, "")

            ProgramFlow.GetNextForm("")

            Me.Dispose()
        End If

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub
End Class
