' Shows the next and ending citation numbers from the first record of DORDALIA.J. Load fills the
' labels; Enter in TextBox1 acts like Button1, which moves to the next setup form, and Button2
' reopens the function-select form.
Partial Public Class FNextLast

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5
        If Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation <> Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0 Then
            SIPToggle.HideKeyboard()
        End If

        Me.Refresh()
    End Sub

    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, ByVal e As System.EventArgs) As Boolean

        ' Only Enter is swallowed, triggering Button1_Click; other keys reach TextBox1 unchanged.
        If KCode = Keys.Enter Then
            Button1_Click(sender, e)
            Return True
        End If

        Return False
    End Function

    Private Sub Textbox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub

    Private Sub FNextLast_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If WorkingStorage.GetCharVal(LanguageType) = "SPANISH" Then
            ' Labels are set through starter.NextLastForm, so that reference must already be
            ' assigned when this form loads.
            starter.NextLastForm.Label3.Text = "Promio:"
            starter.NextLastForm.Label4.Text = "Último:"
        End If

        Dim DordaliaData As Torretor.sDordaliaJ

        ' Record 1 is read with length 247 into WholeLine, and both citation numbers are then
        ' taken from the same structure.
        DordaliaData.WholeLine = SearchData.GetRecordNumber("\dordalia\DORDALIA.J", 1, 247)

        starter.NextLastForm.Label1.Text = DordaliaData.NextCiteNum
        starter.NextLastForm.Label2.Text = DordaliaData.EndingCiteNum

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Button1.Visible = False
        Me.Refresh()
        ProgramFlow.GetNextSetupForm()
        Me.Dispose()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        starter.SelFuncForm = Nothing
        If (starter.SelFuncForm Is Nothing) = True Then
            starter.SelFuncForm = New FSelFunc
            starter.SelFuncForm.Show()

            Me.Dispose()
        End If

    End Sub
End Class
