' Lets the user pick a plate type from the records of type.t and saves it for the forms that
' follow. On load it opens at the stored previous type code, or resets starter.RecordPointer to 0
' and scrolls when no code is stored. Typing, the arrow keys and the two scroll buttons change the
' current record, and Label1 shows that record's first 14 characters. Confirming stores parts of
' the record in WorkingStorage and moves to the next form; Button2 returns to the function-select
' form.
Partial Public Class FNewPlateType

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region "Declarations"

    ''' <summary>
    ''' Full record line last read from type.t. It must be at least 15 characters long: the first 14
    ''' are shown and stored as the type, and the 15th is saved separately.
    ''' </summary>
    Dim NewPlateTypeDesc As String = ""

#End Region

    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' Keeps both buttons right-aligned 5 pixels inside the form edge. For example, a 240-wide
        ' form with an 80-wide button puts the button at Left 155.
        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5
        If Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation <> Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0 Then
            SIPToggle.HideKeyboard()
        End If

        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Called from KeyPress, where returning True marks the key handled so it never reaches the
    ''' text box. Enter confirms the selection through Button1_Click. Digits, Backspace, Space and
    ''' ASCII letters pass through, and every other character is swallowed.
    ''' </summary>
    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, ByVal e As System.EventArgs) As Boolean

        If KCode = Keys.Enter Then
            Button1_Click(sender, e)
            Return True
        End If

        If (KCode >= Keys.D0 And KCode <= Keys.D9) Or KCode = Keys.Back Or KCode = Keys.Space Or (KCode >= 65 And KCode <= 90) Or (KCode >= 97 And KCode <= 122) Then
            ' allow only numbers, back space, space, A-Z, a-z
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Called from KeyUp: the Right and Left arrows step records through the scroll buttons'
    ''' handlers, and all other keys are left alone.
    ''' </summary>
    Private Function TrapKey2(ByVal KCode As String, ByVal sender As Object, ByVal e As System.EventArgs) As Boolean

        If KCode = Keys.Right Then
            BtnRight_Click(sender, e)
            Return True
        End If

        If KCode = Keys.Left Then
            BtnLeft_Click(sender, e)
            Return True
        End If

        Return False
    End Function

    Private Sub Textbox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub

    Private Sub Textbox2_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyUp
        e.Handled = TrapKey2(e.KeyCode, sender, e)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Opens a new select-function form and disposes this one without storing the current
        ' selection.
        starter.SelFuncForm = Nothing
        If (starter.SelFuncForm Is Nothing) = True Then
            starter.SelFuncForm = New FSelFunc
            starter.SelFuncForm.Show()

            Me.Dispose()

        End If
    End Sub

    Private Sub FNewPlateType_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If WorkingStorage.GetCharVal(LanguageType) = "SPANISH" Then
            Label3.Text = "TIPO DE TABLILLA:"
        End If

        TextBox2.SelectAll()
        TextBox2.Focus()
        Dim OldPlateType As String = ""
        OldPlateType = WorkingStorage.GetCharVal(PreviousTypeCodeVal)
        ' The stored code, which Button1_Click saves as 14 characters, is looked up using its full
        ' length.
        If OldPlateType = "" Then
            starter.RecordPointer = 0
            NewPlateTypeDesc = SearchData.ScrollUpThroughFile("\dordalia\type.t")
        Else
            NewPlateTypeDesc = SearchData.FindRecordLine(OldPlateType, OldPlateType.Length, "type.t")
        End If
        ShowData()

    End Sub

    Private Sub ShowData()

        ' A record shorter than 15 characters counts as not found, which keeps index 14 readable
        ' in Button1_Click.
        If NewPlateTypeDesc.Length >= 15 Then
            Label1.Text = NewPlateTypeDesc.Substring(0, 14)
            TextBox2.Focus()
        Else
            Label1.Text = "NOT FOUND"
        End If

    End Sub

    Private Sub BtnRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRight.Click

        NewPlateTypeDesc = SearchData.ScrollUpThroughFile("\dordalia\type.t")

        ShowData()

    End Sub

    Private Sub BtnLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLeft.Click

        NewPlateTypeDesc = SearchData.ScrollDownThroughFile("\dordalia\type.t")

        ShowData()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Depends on Label1 reading NOT FOUND whenever the record is under 15 characters. If the
        ' 15th character is X, SaveTypeVal gets X, while PrintTypeVal and PreviousTypeCodeVal get
        ' characters 0 to 13, so the next load reopens on this type.
        If Label1.Text <> "NOT FOUND" Then
            Button1.Visible = False
            Me.Refresh()
            WorkingStorage.StoreCharVal(SaveTypeVal, NewPlateTypeDesc.Substring(14, 1))
            WorkingStorage.StoreCharVal(PrintTypeVal, NewPlateTypeDesc.Substring(0, 14))
            WorkingStorage.StoreCharVal(PreviousTypeCodeVal, NewPlateTypeDesc.Substring(0, 14))
            ProgramFlow.GetNextForm("")
            Me.Dispose()
        Else
            MsgBox("Invalid Type")
            TextBox2.SelectAll()
            TextBox2.Focus()
        End If

    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

        ' simple search function to move to a desired
        '  record

        If TextBox2.Text.Length > 0 Then
            ' Searches with the uppercased text and its length, so lowercase typing still finds
            ' codes; an emptied box keeps the last record.
            NewPlateTypeDesc = SearchData.FindRecordLine(TextBox2.Text.ToUpper, TextBox2.Text.Length, "type.t")

            If NewPlateTypeDesc.Length >= 15 Then
                Label1.Text = NewPlateTypeDesc.Substring(0, 14)
            Else
                Label1.Text = "NOT FOUND"
            End If
            TextBox2.Focus()
        End If

    End Sub
End Class
