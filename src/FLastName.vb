''' <summary>
''' Collects a last name. Button1 saves the upper-cased entry with StoreCharVal, hides the box and
''' calls GetNextForm, while Button2 opens a new FSelFunc form instead; both buttons then dispose
''' this form. On load, a Spanish language setting relabels the prompt.
''' </summary>
Public Class FLastName
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        SelFuncForm = Nothing
        If SelFuncForm Is Nothing Then
            SelFuncForm = New FSelFunc
            SelFuncForm.Show()
            Me.Dispose()
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        StoreCharVal(SaveLastNameVal, TextBox1.Text.ToUpper)
        TextBox1.Visible = False
        Me.Refresh()
        GetNextForm("")
        Me.Dispose()
    End Sub

    Private Sub FLastName_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If GetCharVal(LanguageType) = "SPANISH" Then
            Label3.Text = "APELLIDO:"
        End If
        TextBox1.Focus()
    End Sub
End Class
