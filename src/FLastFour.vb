' Collects the last four VIN characters, or a one-letter code for a special case, and saves the
' result twice in WorkingStorage, as the print value and the saved value. Pressing Enter in the
' text box or clicking Button1 submits the entry, and the text box shows what a code means as it
' is typed. When the saved plate is NOPLATE, the load handler fills the value from the saved VIN
' and goes straight to the print form. After a valid entry, control passes to ProgramFlow for the
' SANTACRUZ client and to a new FPrintForm otherwise, and this form then disposes itself.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports Microsoft.WindowsCE.Forms
Imports Microsoft.WindowsMobile.Forms
Imports Microsoft.WindowsMobile.Status

Public Class FLastFour

    ''' <summary>
    ''' Keeps both buttons 5 pixels from the right edge after any resize, and hides the soft
    ''' keyboard whenever the screen is rotated away from its default orientation.
    ''' </summary>
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5
        If SystemSettings.ScreenOrientation <> Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0 Then
            Call SIPToggle.HideKeyboard()
        End If
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Returns True only for Enter, which it turns into a Button1 click; the caller sets Handled
    ''' from this result so Enter is not passed on to the text box.
    ''' </summary>
    Private Function TrapKey(ByVal KCode As String, ByVal sender As System.Object, ByVal e As System.EventArgs) As Boolean
        TrapKey = False
        If KCode = Keys.Enter Then
            TrapKey = True
            Call Button1_Click(sender, e)
        End If
    End Function

    Private Sub Textbox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        starter.SelFuncForm = Nothing
        If starter.SelFuncForm Is Nothing Then
            starter.SelFuncForm = New FSelFunc()
            starter.SelFuncForm.Show()
            Me.Dispose()
        End If
    End Sub

    Private Sub FLastFour_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If WorkingStorage.GetCharVal(LanguageType) = "SPANISH" Then
            Label3.Text = "ÚLTIMOS CUATRO DÍGITOS DEL VIN"
        End If
        TextBox2.SelectAll()
        TextBox2.Focus()

        If WorkingStorage.GetCharVal(SavePlateVal) = "NOPLATE" Then
            Dim tStr As String = WorkingStorage.GetCharVal(SaveVinVal)
            ' Only a VIN longer than four characters is trimmed; for example, a length of 17 gives
            ' Substring(13, 4), the final four characters. A shorter VIN leaves the form open for
            ' manual entry.
            If tStr.Length > 4 Then
                tStr = tStr.Substring((tStr.Length - 4), 4)
                WorkingStorage.StoreCharVal(PrintLastFourVal, tStr)
                WorkingStorage.StoreCharVal(SaveLastFourVal, tStr)

                starter.PrintForm = Nothing
                If starter.PrintForm Is Nothing Then
                    starter.PrintForm = New FPrintForm()
                    starter.PrintForm.Show()
                End If
                Me.Dispose()
            End If
        End If
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        ' Matches only when the whole entry is that single letter, in either case, mirroring the
        ' codes that Button1 accepts.
        If TextBox2.Text.ToUpper = "I" Then
            Label1.Text = "ILLEGIBLE"
        ElseIf TextBox2.Text.ToUpper = "C" Then
            Label1.Text = "COVERED"
        ElseIf TextBox2.Text.ToUpper = "D" Then
            Label1.Text = "DRIVE AWAY"
        ElseIf TextBox2.Text.ToUpper = "N" Then
            Label1.Text = "VIN NOT FOUND"
        Else
            Label1.Text = ""
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If TextBox2.Text.Length > 0 Then
            Dim spCase As Boolean = False
            ' A recognised code sets spCase so that the entry passes the four-character minimum
            ' below.
            If TextBox2.Text.ToUpper = "I" Then
                WorkingStorage.StoreCharVal(PrintLastFourVal, "ILLEGIBLE")
                WorkingStorage.StoreCharVal(SaveLastFourVal, "ILLEGIBLE")
                spCase = True
            ElseIf TextBox2.Text.ToUpper = "C" Then
                WorkingStorage.StoreCharVal(PrintLastFourVal, "COVERED")
                WorkingStorage.StoreCharVal(SaveLastFourVal, "COVERED")
                spCase = True
            ElseIf TextBox2.Text.ToUpper = "D" Then
                WorkingStorage.StoreCharVal(PrintLastFourVal, "DRIVE AWAY")
                WorkingStorage.StoreCharVal(SaveLastFourVal, "DRIVE AWAY")
                spCase = True
            ElseIf TextBox2.Text.ToUpper = "N" Then
                WorkingStorage.StoreCharVal(PrintLastFourVal, "VIN NOT FOUND")
                WorkingStorage.StoreCharVal(SaveLastFourVal, "VIN NOT FOUND")
                spCase = True
            Else
                WorkingStorage.StoreCharVal(PrintLastFourVal, TextBox2.Text.ToUpper)
                WorkingStorage.StoreCharVal(SaveLastFourVal, TextBox2.Text.ToUpper)
            End If
            ' Other entries need at least four characters, with no maximum, so 12345 is accepted;
            ' the values were already stored above even when this check rejects the entry.
            If TextBox2.Text.Length < 4 And spCase = False Then
                Label1.Text = "Not Enough Digits"
                TextBox2.SelectAll()
                TextBox2.Focus()
            Else
                Button1.Visible = False
                Refresh()
                If WorkingStorage.GetCharVal(ClientName) = "SANTACRUZ" Then
                    Call ProgramFlow.GetNextForm("")
                Else
                    starter.PrintForm = Nothing
                    If starter.PrintForm Is Nothing Then
                        starter.PrintForm = New FPrintForm()
                        starter.PrintForm.Show()
                    End If
                End If
                Me.Dispose()
            End If
        Else
            MsgBox("Last Four Required")
            TextBox2.SelectAll()
            TextBox2.Focus()
        End If
    End Sub
End Class
