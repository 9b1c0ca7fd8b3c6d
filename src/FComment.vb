''' <summary>
''' "Comment?" Yes goes through FComment1 to FComment3, one comment line each (slots 23 to 25);
''' No stores "NO COMMENT", which the layout does not print.
''' </summary>
Public Class FComment
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Button2.Left = Me.Width - Button2.Width - 5
        BtnNo.Left = Me.Width - BtnNo.Width - 5
        BTNYes.Left = Me.Width - BTNYes.Width - BtnNo.Width - 10
        ' In Angle0 the soft keyboard is shown and Label1 hidden to make room; in any other
        ' orientation the keyboard is hidden and Label1 shown.
        If Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation = Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0 Then
            SIPToggle.ShowKeyboard()
            Label1.Visible = False
            Refresh()
        Else
            SIPToggle.HideKeyboard()
            Label1.Visible = True
            Refresh()
        End If
        Refresh()
    End Sub

    ''' <summary>
    ''' KCode holds the character's code as text, and VB converts it when comparing with Asc values.
    ''' Y or N in either case answers the question and is swallowed; every other key reaches
    ''' TextBox1.
    ''' </summary>
    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, ByVal e As System.EventArgs) As Boolean
        If KCode = Asc("y") Or KCode = Asc("Y") Then
            TrapKey = True
            BTNYes_Click(sender, e)
        ElseIf KCode = Asc("n") Or KCode = Asc("N") Then
            TrapKey = True
            BtnNo_Click(sender, e)
        Else
            TrapKey = False
        End If
    End Function

    Private Sub Textbox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub

    Private Sub FComment_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If GetCharVal(LanguageType) = "SPANISH" Then
            Label3.Text = "¿COMENTARIO?"
        End If
        TextBox1.Focus()
    End Sub

    Private Sub BTNYes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNYes.Click
        BtnNo.Visible = False
        BTNYes.Visible = False
        Refresh()
        ' The shared field is cleared before the test, so a fresh FComment1 is always created.
        Comment1Form = Nothing
        If Comment1Form Is Nothing Then
            Comment1Form = New FComment1
            Comment1Form.Show()
        End If
        Dispose()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        SelFuncForm = Nothing
        If SelFuncForm Is Nothing Then
            SelFuncForm = New FSelFunc
            SelFuncForm.Show()
            Dispose()
        End If
    End Sub

    Private Sub BtnNo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnNo.Click
        BtnNo.Visible = False
        BTNYes.Visible = False
        Refresh()
        StoreCharVal(PrintComment1Val, "NO COMMENT")
        StoreCharVal(PrintComment2Val, "")
        StoreCharVal(PrintComment3Val, "")
        NextAfterComments()
        Dispose()
    End Sub

    ''' <summary>
    ''' Opened from the order file (slot 342 "YES") the order goes on; opened from FViolate its
    ''' chain goes on as FViolate's Enter does: meter, else chalk, else sticker, else the order.
    ''' </summary>
    Public Shared Sub NextAfterComments()
        ' This check comes first, so an order-file comment never falls into the meter, chalk or
        ' sticker branches.
        If GetCharVal(CommentLastPrompt) = "YES" Then
            GetNextForm("")
        ElseIf GetCharVal(MeterFlagVal) = "1" And GetCharVal(ExpandXMeter) <> "XMETER" And GetCharVal(SpecialMeterFlag) <> "YES" And GetCharVal(MeterLastPrompt) <> "YES" Then
            starter.MeterForm = Nothing
            If starter.MeterForm Is Nothing Then
                starter.MeterForm = New FMeter()
                starter.MeterForm.Show()
            End If
        ElseIf GetCharVal(ChalkFlagVal) = "1" And GetCharVal(ChalkData) <> "CHALKDATA" Then
            starter.ChalkForm = Nothing
            If starter.ChalkForm Is Nothing Then
                starter.ChalkForm = New FChalk()
                starter.ChalkForm.Show()
            End If
        ElseIf GetCharVal(StickerFlagVal) = "1" Then
            starter.StickerForm = Nothing
            If starter.StickerForm Is Nothing Then
                starter.StickerForm = New FSticker()
                starter.StickerForm.Show()
            End If
        Else
            GetNextForm("")
        End If
    End Sub

End Class
