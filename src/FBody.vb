' Lets the user pick a body entry from the records in Body.a, either by typing a prefix or by
' stepping through the records with buttons or arrow keys. Each lookup replaces BodyDesc, and
' Label1 shows the first 12 characters of the current record. On load, the starting value comes
' from AutoBodyVal, then PrintBodyVal, and otherwise from a scroll that starts at record pointer
' 0. Accepting stores the record's 13th character under SaveBodyVal and the label under
' PrintBodyVal, then hands control to GetNextForm. Cancel returns to the function-selection form.
Imports Microsoft.WindowsCE.Forms


Public Class FBody


    ''' <summary>
    ''' Holds the last record line fetched from Body.a and is shared by every handler. Characters
    ''' 0–11 are displayed, and the character at index 12 is saved on accept.
    ''' </summary>
    Dim BodyDesc As String = ""

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps both buttons 5 pixels from the right edge after a resize, and hides the soft
        ' keyboard in any rotated orientation.
        Me.Button2.Left = Me.Width - Me.Button2.Width - 5
        Me.Button1.Left = Me.Width - Me.Button1.Width - 5
        If SystemSettings.ScreenOrientation <> ScreenOrientation.Angle0 Then
            SIPToggle.HideKeyboard()
        End If
        Me.Refresh()
    End Sub


    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, ByVal e As System.EventArgs) As Boolean
        ' Returns True to swallow the key. Enter is swallowed and acts as accept. Digits,
        ' backspace, space and ASCII letters (65–90 upper, 97–122 lower) reach the text box.
        ' Anything else is blocked, e.g. '-' (45).
        If KCode = Keys.Enter Then
            TrapKey = True
            Button1_Click(sender, e)
        ElseIf (KCode >= Keys.D0 And KCode <= Keys.D9) Or KCode = Keys.Back Or KCode = Keys.Space Or (KCode >= 65 And KCode <= 90) Or (KCode >= 97 And KCode <= 122) Then
            TrapKey = False
        Else
            TrapKey = True
        End If

    End Function
    Private Function TrapKey2(ByVal KCode As String, ByVal sender As Object, ByVal e As System.EventArgs) As Boolean
        ' Called on key-up, so arrow keys step through the records exactly as the buttons do:
        ' right scrolls up and left scrolls down.
        If KCode = Keys.Right Then
            TrapKey2 = True
            BtnRight_Click(sender, e)
        ElseIf KCode = Keys.Left Then
            TrapKey2 = True
            BtnLeft_Click(sender, e)
        Else
            TrapKey2 = False
        End If
    End Function
  
    Private Sub Textbox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        ' Asc turns the typed character into its character code for TrapKey's range checks.
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub

    Private Sub Textbox2_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyUp
        e.Handled = TrapKey2(e.KeyCode, sender, e)
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        SelFuncForm = Nothing
        If SelFuncForm Is Nothing Then
            SelFuncForm = New FSelFunc
            SelFuncForm.Show()
            Me.Dispose()
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' An empty label means neither a record nor typed text has set a body, so accept is
        ' refused and the text box is reselected.
        If Label1.Text <> "" Then
            ' The button is hidden and the form repainted before the storage and form change that
            ' follow run.
            Button1.Visible = False
            Me.Refresh()
            ' A record shorter than 13 characters has no code character at index 12, so "X" is
            ' saved instead; a 12-character line gives "X".
            If BodyDesc.Length >= 13 Then
                StoreCharVal(SaveBodyVal, BodyDesc.Substring(12, 1))
            Else
                StoreCharVal(SaveBodyVal, "X")
            End If
            StoreCharVal(PrintBodyVal, Label1.Text.ToUpper)
            GetNextForm("")
            Me.Dispose()
        Else
            MsgBox("Body Required")
            Me.TextBox2.SelectAll()
            Me.TextBox2.Focus()
        End If
    End Sub

    Private Sub FBody_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If GetCharVal(LanguageType) = "SPANISH" Then
            Me.Label3.Text = "ENTRE CUERPO:"
        End If
        Me.TextBox2.SelectAll()
        Me.TextBox2.Focus()

        Dim BodyStr As String = ""
        BodyStr = GetCharVal(AutoBodyVal)
        ' AutoBodyVal takes precedence, and PrintBodyVal is read only when it is empty.
        If BodyStr = "" Then BodyStr = GetCharVal(PrintBodyVal) 'Grab Description
        ' With no stored body, the record pointer is reset so the scroll starts from the first
        ' record.
        If BodyStr = "" Then
            RecordPointer = 0
            BodyDesc = ScrollUpThroughFile("\dordalia\Body.a")
        Else
            BodyDesc = FindRecordLine(BodyStr, BodyStr.Length, "Body.a")
        End If
        If BodyDesc.Length >= 13 Then
            Me.Label1.Text = BodyDesc.Substring(0, 12)
        Else
            ' When the lookup returns a line too short to slice, the stored value itself is shown.
            Me.Label1.Text = BodyStr
        End If
    End Sub
    Private Sub BtnRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRight.Click
        ' Clearing the text fires TextChanged with an empty string, which the guard in that
        ' handler ignores, so the scrolled record stays displayed.
        Me.TextBox2.Text = ""
        Me.TextBox2.Focus()
        BodyDesc = ScrollUpThroughFile("\dordalia\Body.a")
        Me.Label1.Text = BodyDesc.Substring(0, 12)
    End Sub

    Private Sub BtnLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLeft.Click
        Me.TextBox2.Text = ""
        Me.TextBox2.Focus()

        BodyDesc = ScrollDownThroughFile("\dordalia\Body.a")
        Me.Label1.Text = BodyDesc.Substring(0, 12)
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        ' Empty text leaves both BodyDesc and the label untouched.
        If Me.TextBox2.Text.Length > 0 Then
            ' Every keystroke repeats the lookup with the upper-cased text and its length. If no
            ' long enough record comes back, the typed text is shown, and accepting then saves
            ' "X".
            BodyDesc = FindRecordLine(Me.TextBox2.Text.ToUpper, Me.TextBox2.Text.Length, "Body.a")
            If BodyDesc.Length >= 13 Then
                Me.Label1.Text = BodyDesc.Substring(0, 12)
            Else
                Me.Label1.Text = Me.TextBox2.Text.ToUpper
            End If
        End If
    End Sub
End Class
