''' <summary>
''' Shows the whole of \DORDALIA\ALL.A in TextBox1 as one run of text and, when Button1 is pressed,
''' opens a fresh selection form and disposes this one. Enter acts as Button1 only once the button
''' is visible, and the first tick of Timer1 makes it visible and stops the timer.
''' </summary>
Public Class FMessages

    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Button1.Left = Me.Width - Me.Button1.Width - 5
        Me.TextBox1.Width = Me.Width - 7


        If Not Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation = Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0 Then
            HideKeyboard()
        End If

        Me.Refresh()

    End Sub


    ''' <summary>
    ''' Enter (13) is always swallowed, even while Button1 is hidden; other keys reach the text box.
    ''' </summary>
    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, _
  ByVal e As System.EventArgs) As Boolean
        'Enter Key
        If KCode = 13 Then		 'enter key
            TrapKey = True
            If Button1.Visible = True Then
                Button1_Click(sender, e)
            End If

        Else
            TrapKey = False
        End If
    End Function

    Private Sub Textbox1_KeyPress(ByVal sender As Object, _
  ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Cleared so that a new selection form is always created.
        SelFuncForm = Nothing     'Have to reset the module wide variable

        If SelFuncForm Is Nothing Then
            SelFuncForm = New FSelFunc
            SelFuncForm.Show()
        End If
        Dispose()                      'Kill this form.
    End Sub

    Private Sub FMessages_Load(ByVal sender As Object, _
    ByVal e As System.EventArgs) Handles MyBase.Load
        If GetCharVal(LanguageType) = "SPANISH" Then
            Label3.Text = "Mensajes"
        End If
        ReadAllFile()
    End Sub


    Sub ReadAllFile()
        Dim LineRead As String
        Me.TextBox1.Text = ""
        ' A missing file leaves the box empty.
        Dim AllFile As String = ("\DORDALIA\ALL.A")
        If System.IO.File.Exists(AllFile) = True Then
            Using SR As New System.IO.StreamReader(AllFile)
                Do
                    LineRead = SR.ReadLine
                    ' In VB, comparing a string with Nothing treats Nothing as empty, so blank
                    ' lines are skipped as well as end of file.
                    If Not LineRead = Nothing Then
                        ' Each line is followed by a space, so line breaks become spaces and the
                        ' text ends with a trailing space.
                        Me.TextBox1.Text = TextBox1.Text & LineRead & " "
                    End If
                Loop Until LineRead Is Nothing
                SR.Close()
            End Using

        End If

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Button1.Visible = True
        Timer1.Enabled = False
    End Sub
End Class
