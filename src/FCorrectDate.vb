''' <summary>
''' Lets the user correct the device date, typed as month, day and year in that order. Load puts
''' today's date into the three boxes, and their shared KeyPress handler lets only digits, Backspace
''' and Enter through. Enter and Button1 range-check the entry, pass it to SetTheDate, call
''' GetDateTime and move on to a new FShowDate. Button2 leaves the date alone and returns to
''' FSelFunc.
''' </summary>
Public Class FCorrectDate
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5
        ' =====================================================================
        ' Hide Keyboard if exists */
        If Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation <> _
            Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0 Then
            SIPToggle.HideKeyboard()
        End If
        ' Else, do nothing */
        ' =====================================================================
        Refresh()
    End Sub
    ''' <summary>
    ''' Enter acts as the Enter button; digits and Backspace (8) reach the boxes, every other key
    ''' is swallowed.
    ''' </summary>
    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, ByVal e As EventArgs) As Boolean
        ' The text code is compared as a number: Enter is 13, digits 48 through 57, Backspace 8.
        If KCode = Keys.Enter Then
            TrapKey = True
            Button1_Click(sender, e)
        ElseIf (KCode >= Keys.D0 And KCode <= Keys.D9) Or KCode = Keys.Back Then
            TrapKey = False
        Else
            TrapKey = True
        End If
    End Function
    Private Sub Textbox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress, TextBox2.KeyPress, TextBox3.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub

    Private Sub FCorrectDate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If GetCharVal(LanguageType) = "SPANISH" Then
            Label3.Text = "CORREGIR FECHA:"
            Label1.Text = "MES:"
            Label2.Text = "DÍA:"
            Label4.Text = "AÑO:"
        End If
        ' Today is shown month first and zero-padded, so January 9 gives 01 and 09.
        TextBox1.Text = Date.Today.Month.ToString.PadLeft(2, "0")
        TextBox2.Text = Date.Today.Day.ToString.PadLeft(2, "0")
        TextBox3.Text = Date.Today.Year.ToString
        TextBox1.SelectAll()
        TextBox1.Focus()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        SelFuncForm = Nothing
        If SelFuncForm Is Nothing Then
            SelFuncForm = New FSelFunc
            SelFuncForm.Show()
            Me.Dispose()
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Val gives 0 for an empty or non-numeric box, and 0 is rejected as a month, day or year.
        Dim iMonth As Integer = Val(TextBox1.Text)
        Dim iDay As Integer = Val(TextBox2.Text)
        Dim iYear As Integer = Val(TextBox3.Text)
        ' The year stays in 2000-2099 because the saved dates keep two digits of it.
        If iYear < 2000 OrElse iYear > 2099 OrElse iMonth < 1 OrElse iMonth > 12 OrElse _
            iDay < 1 OrElse iDay > Date.DaysInMonth(iYear, iMonth) Then
            ' For example 04/31/2024 lands here because April has 30 days, while 02/29/2024 passes
            ' because Date.DaysInMonth(2024, 2) is 29. The year and month tests run first so
            ' DaysInMonth only gets valid arguments.
            MsgBox("Invalid Date.")
            TextBox1.SelectAll()
            TextBox1.Focus()
            Exit Sub
        End If
        ' Hidden before the date is applied so a second Enter cannot run this again.
        Button1.Visible = False
        Refresh()
        ' Arguments go in as month, day, year, matching the box order on this screen.
        SetTheDate(iMonth, iDay, iYear)
        GetDateTime()
        ' Cleared first, so the check always passes and a fresh FShowDate opens before this form
        ' is disposed.
        ShowDateForm = Nothing
        If ShowDateForm Is Nothing Then
            ShowDateForm = New FShowDate
            ShowDateForm.Show()
        End If
        Me.Dispose()
    End Sub
End Class
