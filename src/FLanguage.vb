' Lets the operator choose Spanish or English by typing S or E. The choice is stored under
' LanguageType in WorkingStorage, and ProgramFlow then opens the next setup form. Button2 instead
' returns to a new FSelFunc menu.
Option Strict Off
Option Explicit On

Public Class FLanguage

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        starter.SelFuncForm = Nothing
        If starter.SelFuncForm Is Nothing Then
            starter.SelFuncForm = New FSelFunc()
            starter.SelFuncForm.Show()
            Me.Dispose()
        End If
    End Sub

    Private Sub FLanguage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any stored value other than SPANISH preselects E, so English is the default.
        If WorkingStorage.GetCharVal(LanguageType) = "SPANISH" Then
            TextBox1.Text = "S"
        Else
            TextBox1.Text = "E"
        End If
        TextBox1.SelectAll()
        TextBox1.Focus()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If TextBox1.Text.ToUpper = "S" Then
            WorkingStorage.StoreCharVal(LanguageType, "SPANISH")
            ' Hiding the button before the next form loads keeps it from being pressed a second
            ' time.
            Button1.Visible = False
            Refresh()
            ProgramFlow.GetNextSetupForm()
            Me.Dispose()
        ElseIf TextBox1.Text.ToUpper = "E" Then
            WorkingStorage.StoreCharVal(LanguageType, "ENGLISH")
            Button1.Visible = False
            Refresh()
            ProgramFlow.GetNextSetupForm()
            Me.Dispose()
        Else
            TextBox1.SelectAll()
            TextBox1.Focus()
        End If
    End Sub
End Class
