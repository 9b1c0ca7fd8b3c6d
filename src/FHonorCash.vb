''' <summary>
''' Records honor-box cash collected per parking space for one lot during the current collection
''' pass, storing each amount in a fixed-layout virtual file. On load, the form picks or stamps the
''' current pass, then shows the first space. Entering an amount, clicking a shortcut button or
''' clicking zero writes four digits of cents at the slot for the current space and pass. Saving
''' then advances to the next space, wrapping at the ends, and GetLotNumber redisplays it. The space
''' fields and CurrentPass are shared by every handler, so the load handler must set them before any
''' click is handled.
''' </summary>
Public Class FHonorCash
    ''' <summary>
    ''' Lot-relative space shown now, always kept within StartSpaceNumber through MaxSpaces +
    ''' StartSpaceNumber - 1 (e.g. start 101 with 50 spaces gives 101..150).
    ''' </summary>
    Private CurrentSpace As Integer = 0
    Private MaxSpaces As Integer = 0
    Private StartSpaceNumber As Integer = 1
    ''' <summary>
    ''' Zero-based pass index that selects the 8-character slot used in every record; StampStartTime
    ''' refuses to start a twentieth.
    ''' </summary>
    Private CurrentPass As Integer = 0
    Dim CashChosen As Boolean = True

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub FHonorCash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Copies the saved time into the current-pass time value before GetDateTime and any pass
        ' stamping run.
        StoreCharVal(CurrentPassTimeVal, GetCharVal(SaveTimeVal))
        GetDateTime()
        MaxSpaces = GetLongVal(NumberOfSpacesVal)
        StartSpaceNumber = GetLongVal(NumStartSpaceVal)
        CurrentSpace = StartSpaceNumber
        ' A positive EditHonorBoxVal reopens an existing pass (stored one-based, so 3 edits pass
        ' index 2); otherwise a new pass is stamped, and failure returns to the function-select
        ' form.
        If GetLongVal(EditHonorBoxVal) > 0 Then
            CurrentPass = GetLongVal(EditHonorBoxVal) - 1
        ElseIf StampStartTime() = False Then
            SelFuncForm = Nothing
            If SelFuncForm Is Nothing Then 'create instance
                SelFuncForm = New FSelFunc
                SelFuncForm.Show()
                Me.Dispose()
                Exit Sub
            End If
        End If
        If GetLotNumber() = False Then
            SelFuncForm = Nothing
            If SelFuncForm Is Nothing Then 'create instance
                SelFuncForm = New FSelFunc
                SelFuncForm.Show()
                Me.Dispose()
            End If
        End If
        Label3.Text = GetCharVal(SaveHBoxLotVal)
        Label1.Text = GetCharVal(PrintTimeVal)
        TextBox1.SelectAll()
        TextBox1.Focus()


        If GetCharVal(SaveHBoxShortCut1Val) <> "" Then


            ' Val then ToString drops leading zeros, so a stored "05" shows as "5" before padding.
            BTNSC1.Text = Val(GetCharVal(SaveHBoxShortCut1Val)).ToString


            ' Whole amounts of one or two digits get cents appended, e.g. "5" becomes "5.00" and
            ' "25" becomes "25.00"; the next test then no longer matches because the length is 4
            ' or 5.
            If BTNSC1.Text.Length = 1 Or BTNSC1.Text.Length = 2 Then
                BTNSC1.Text = Val(GetCharVal(SaveHBoxShortCut1Val)).ToString + ".00"
            End If
            ' A single digit with one decimal, e.g. "2.5", is padded to "2.50".
            If BTNSC1.Text.Length = 3 And Mid(BTNSC1.Text, 2, 1) = "." Then
                BTNSC1.Text = Val(GetCharVal(SaveHBoxShortCut1Val)).ToString + "0"
            End If
            BTNSC1.Visible = True

        End If

        If GetCharVal(SaveHBoxShortCut2Val) <> "" Then

            BTNSC2.Text = Val(GetCharVal(SaveHBoxShortCut2Val)).ToString

            If BTNSC2.Text.Length = 1 Or BTNSC2.Text.Length = 2 Then
                BTNSC2.Text = Val(GetCharVal(SaveHBoxShortCut2Val)).ToString + ".00"
            End If
            If BTNSC2.Text.Length = 3 And Mid(BTNSC2.Text, 2, 1) = "." Then
                BTNSC2.Text = Val(GetCharVal(SaveHBoxShortCut2Val)).ToString + "0"
            End If
            BTNSC2.Visible = True

        End If

        If GetCharVal(SaveHBoxShortCut3Val) <> "" Then

            BTNSC3.Text = Val(GetCharVal(SaveHBoxShortCut3Val)).ToString

            If BTNSC3.Text.Length = 1 Or BTNSC3.Text.Length = 2 Then
                BTNSC3.Text = Val(GetCharVal(SaveHBoxShortCut3Val)).ToString + ".00"
            End If
            If BTNSC3.Text.Length = 3 And Mid(BTNSC3.Text, 2, 1) = "." Then
                BTNSC3.Text = Val(GetCharVal(SaveHBoxShortCut3Val)).ToString + "0"
            End If
            BTNSC3.Visible = True


        End If

        If GetCharVal(SaveHBoxShortCut4Val) <> "" Then

            BTNSC4.Text = Val(GetCharVal(SaveHBoxShortCut4Val)).ToString

            If BTNSC4.Text.Length = 1 Or BTNSC4.Text.Length = 2 Then
                BTNSC4.Text = Val(GetCharVal(SaveHBoxShortCut4Val)).ToString + ".00"
            End If
            If BTNSC4.Text.Length = 3 And Mid(BTNSC4.Text, 2, 1) = "." Then
                BTNSC4.Text = Val(GetCharVal(SaveHBoxShortCut4Val)).ToString + "0"
            End If
            BTNSC4.Visible = True


        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If TextBox1.Text <> "" Then
            ' Entered text is cents, padded to four digits, so "250" is written as "0250" ($2.50);
            ' an empty box writes nothing but still advances.
            SaveSpaceInfo(TextBox1.Text.PadLeft(4, "0"c))
        End If
        ' Wraps from the last space back to the first.
        If CurrentSpace = MaxSpaces + StartSpaceNumber - 1 Then
            CurrentSpace = StartSpaceNumber
        Else
            CurrentSpace = CurrentSpace + 1
        End If
        GetLotNumber()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Only a Yes answer leaves this form for the lot form; No keeps collecting.
        If MsgBox("Have You Dumped the Cash?", MsgBoxStyle.YesNo, Nothing) = MsgBoxResult.Yes Then
            Button2.Visible = False
            Me.Refresh()
            HonorLotForm = Nothing
            If HonorLotForm Is Nothing Then 'create instance
                HonorLotForm = New FHonorLot
                HonorLotForm.Show()
                Me.Dispose()
            End If
        Else
            Exit Sub
        End If
        Exit Sub
    End Sub

    Private Function StampStartTime()
        Dim SpaceNumberAddress As Integer = 0
        ' The next pass index comes from HowManyPasses; a count of 20 means every slot in a record
        ' is already used.
        CurrentPass = HowManyPasses("")
        If CurrentPass = 20 Then
            Return False
        Else
            ' Writes into the leading record without a record offset, 8 characters per pass
            ' starting at 15, e.g. pass 2 writes at 31.
            SpaceNumberAddress = CurrentPass * 8 + 15
            WriteVirtualFile(GetCharVal(HonorFileNameVal), GetCharVal(SaveTimeVal), SpaceNumberAddress)
            Return True
        End If
    End Function

    Private Function GetLotNumber()

        Dim SpaceData As String = ""
        Dim MoneyVal As String
        Dim SpaceNumber As String

        TextBox1.SelectAll()
        TextBox1.Focus()
        ' Converts the space to a record number, CurrentSpace - StartSpaceNumber + 2, so the first
        ' space reads record 2 (e.g. start 101, space 103 reads record 4).
        SpaceData = GetRecordNumberNoLength(GetCharVal(HonorFileNameVal), CurrentSpace + 1 - (StartSpaceNumber - 1))
        If SpaceData = "ERROR" Then
            Return False
        End If

        SpaceNumber = ""
        ' Characters 12 to 15 of the record hold the space number.
        SpaceNumber = Mid(SpaceData, 12, 4)
        TextBox2.Text = Val(SpaceNumber).ToString

        MoneyVal = ""
        ' The pass slot's money field is read at pass*8+20, one above the offset SaveSpaceInfo
        ' writes at, e.g. pass 2 reads characters 36 to 39.
        MoneyVal = Mid(SpaceData, CurrentPass * 8 + 20, 4)

        TextBox1.Text = ""
        ' Converts cents to dollars, e.g. "0250" gives 2.5, shown as "$2.5" before the padding
        ' below.
        Label4.Text = "$" + (Val(MoneyVal) / 100).ToString

        ' Whole dollars such as "$3" or "$15" get ".00" appended.
        If Label4.Text.Length = 2 Or Label4.Text.Length = 3 Then
            Label4.Text = "$" + (Val(MoneyVal) / 100).ToString + ".00"
        End If
        ' A one-digit fraction such as "$2.5" or "$12.5" has "." second from the end, so a
        ' trailing "0" is added.
        If Mid(Label4.Text, Label4.Text.Length - 1, 1) = "." Then
            Label4.Text = "$" + (Val(MoneyVal) / 100).ToString + "0"
        End If
        Button3.Visible = False
        Me.Refresh()
        Return True
    End Function

    Private Sub BtnRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRight.Click
        If CurrentSpace = MaxSpaces + StartSpaceNumber - 1 Then
            CurrentSpace = StartSpaceNumber
        Else
            CurrentSpace = CurrentSpace + 1
        End If
        GetLotNumber()

    End Sub

    Private Sub BtnLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLeft.Click
        ' Wraps from the first space back to the last.
        If CurrentSpace = StartSpaceNumber Then
            CurrentSpace = MaxSpaces + StartSpaceNumber - 1
        Else
            CurrentSpace = CurrentSpace - 1
        End If
        GetLotNumber()

    End Sub


    Private Sub TextBox2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.GotFocus
        ' Unlocks the space box for typing and shows Button3, which must be clicked to jump to the
        ' typed space.
        TextBox2.ReadOnly = False
        TextBox2.SelectAll()
        Button3.Visible = True
    End Sub

    Private Function TrapKey(ByVal KCode As String) As Boolean
        ' Lets digits and Backspace through; any other key is marked handled and so suppressed.
        If (KCode >= Asc("0") And KCode <= Asc("9")) Or KCode = Keys.Back Then
            Return False
        Else
            Return True
        End If
    End Function
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar))
    End Sub
    ''' <summary>
    ''' Treats the amount box as cents with at most four digits and previews the dollar amount in
    ''' Label4 before the key is added, e.g. "12" then '5' shows "$1.25"; non-digits, Backspace
    ''' included, and a fifth digit are suppressed.
    ''' </summary>
    Private Function TrapKey1(ByVal KCode As String) As Boolean
        If (KCode >= Asc("0") And KCode <= Asc("9")) Then

            If Len(TextBox1.Text) = 0 Then
                Label4.Text = "$0.0" & Chr(KCode)
                Return False
            ElseIf Len(TextBox1.Text) = 1 Then
                Label4.Text = "$0." & TextBox1.Text.Trim & Chr(KCode)

                Return False
            ElseIf Len(TextBox1.Text) = 2 Then
                Label4.Text = "$" & Mid(TextBox1.Text, 1, 1) & "." & Mid(TextBox1.Text, 2, 1) & Chr(KCode)
                Return False

            ElseIf Len(TextBox1.Text) = 3 Then
                Label4.Text = "$" & Mid(TextBox1.Text, 1, 2) & "." & Mid(TextBox1.Text, 3, 1) & Chr(KCode)
                Return False

            Else
                Return True

            End If

        Else
            Return True
        End If
    End Function

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        e.Handled = TrapKey1(Asc(e.KeyChar))
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        'check if button 3 legal
        TextBox2.ReadOnly = True
        ' Clamps the typed space into the lot's range, e.g. start 101 with 50 spaces turns 200
        ' into 150 and 50 into 101, with a message.
        If Val(TextBox2.Text) > MaxSpaces + StartSpaceNumber - 1 Then
            MsgBox("Maximum space for this lot is " + (MaxSpaces + StartSpaceNumber - 1).ToString)
            TextBox2.Text = (MaxSpaces + StartSpaceNumber - 1).ToString
            CurrentSpace = MaxSpaces + StartSpaceNumber - 1
        ElseIf Val(TextBox2.Text) < StartSpaceNumber Then
            MsgBox("Minimum space for this lot is " + StartSpaceNumber.ToString)
            TextBox2.Text = StartSpaceNumber.ToString
            CurrentSpace = StartSpaceNumber
        Else
            CurrentSpace = CInt(Val(TextBox2.Text))
        End If

        TextBox1.SelectAll()
        TextBox1.Focus()

        Button3.Visible = False
        Me.Refresh()
        GetLotNumber()

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        TextBox1.Text = ""
        TextBox1.Focus()
        Label4.Text = "$0.00"
        ' Records zero cents for the current space without advancing.
        SaveSpaceInfo("0000")

    End Sub

    Private Sub SaveSpaceInfo(ByVal HowMuchMoney As String)
        Dim HAddress As Integer = 0
        ' Slot offset within a record: 8 characters per pass, money field at 19, e.g. pass 2 gives
        ' 35.
        HAddress = CurrentPass * 8 + 19
        ' Each record is 11 + 6 + 8*20 = 177 characters and the first space is record 1, e.g.
        ' start 101, space 103, pass 2 writes at 3*177 + 35 = 566.
        HAddress = (CurrentSpace - StartSpaceNumber + 1) * (11 + 6 + 8 * 20) + HAddress
        WriteVirtualFile(GetCharVal(HonorFileNameVal), HowMuchMoney, HAddress)
    End Sub

    Private Sub BTNSC1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNSC1.Click
        ' Converts the button's dollar text to cents, e.g. "2.50" becomes "250", then saves and
        ' advances as Button1 does.
        TextBox1.Text = (Val(BTNSC1.Text) * 100).ToString
        If TextBox1.Text <> "" Then
            SaveSpaceInfo(TextBox1.Text.PadLeft(4, "0"c))
        End If
        If CurrentSpace = MaxSpaces + StartSpaceNumber - 1 Then
            CurrentSpace = StartSpaceNumber
        Else
            CurrentSpace = CurrentSpace + 1
        End If
        GetLotNumber()

    End Sub

    Private Sub BTNSC2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNSC2.Click
        TextBox1.Text = (Val(BTNSC2.Text) * 100).ToString
        If TextBox1.Text <> "" Then
            SaveSpaceInfo(TextBox1.Text.PadLeft(4, "0"c))
        End If
        If CurrentSpace = MaxSpaces + StartSpaceNumber - 1 Then
            CurrentSpace = StartSpaceNumber
        Else
            CurrentSpace = CurrentSpace + 1
        End If
        GetLotNumber()

    End Sub

    Private Sub BTNSC3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNSC3.Click
        TextBox1.Text = (Val(BTNSC3.Text) * 100).ToString
        If TextBox1.Text <> "" Then
            SaveSpaceInfo(TextBox1.Text.PadLeft(4, "0"c))
        End If
        If CurrentSpace = MaxSpaces + StartSpaceNumber - 1 Then
            CurrentSpace = StartSpaceNumber
        Else
            CurrentSpace = CurrentSpace + 1
        End If
        GetLotNumber()

    End Sub

    Private Sub BTNSC4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNSC4.Click
        TextBox1.Text = (Val(BTNSC4.Text) * 100).ToString
        If TextBox1.Text <> "" Then
            SaveSpaceInfo(TextBox1.Text.PadLeft(4, "0"c))
        End If
        If CurrentSpace = MaxSpaces + StartSpaceNumber - 1 Then
            CurrentSpace = StartSpaceNumber
        Else
            CurrentSpace = CurrentSpace + 1
        End If
        GetLotNumber()

    End Sub

End Class
