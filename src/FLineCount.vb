''' <summary>
''' Shows a cancelled-ticket prompt asking the user to align the paper, in Spanish when the language
''' setting says so. Button1 hides itself, opens a fresh function-selection form and disposes this
''' one.
''' </summary>
Public Class FLineCount

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Button1.Visible = False
        Me.Refresh()
        starter.SelFuncForm = Nothing
        ' Always true, because the reference was just cleared.
        If starter.SelFuncForm Is Nothing Then
            starter.SelFuncForm = New FSelFunc
            starter.SelFuncForm.Show()
            Me.Dispose()
        End If
    End Sub

    Private Sub FLineCount_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If WorkingStorage.GetCharVal(LanguageType) = "SPANISH" Then
            Label3.Text = "BOLETO CANCELADO"
            Label1.Text = "FAVOR DE ALINEAR EL PAPEL"
            Label2.Text = "ENTONCES OPRIMA <ENTER>"
        End If
    End Sub
End Class
