' Takes a chalk time as hour and minute in two digit-only text boxes, checks it as a 24-hour time
' and writes it to WorkingStorage in three forms before handing off to the sticker form or the
' next form in ProgramFlow. On load the form either moves straight on when chalking is off, or
' pre-fills the boxes from a matching record in the day's chalk file or from the last stored
' default. Controls are reached through starter.ChalkForm, and the shared WorkingStorage keys
' carry the values between this form and the rest of the program.
Imports Microsoft.WindowsCE.Forms
Imports System.IO


Public Class FChalk

    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Both buttons are pinned 5 pixels from the right edge whenever the form is resized.
        Button2.Left = Me.Width - Button2.Width - 5
        Button1.Left = Me.Width - Button1.Width - 5
        If SystemSettings.ScreenOrientation <> ScreenOrientation.Angle0 Then
            SIPToggle.HideKeyboard()
        End If
        'minimize the keyboard..
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Returns True to swallow the key. Enter submits the time as if Button1 were pressed. Digits
    ''' and Backspace pass through, and every other key is blocked. KCode is a String compared
    ''' numerically with Keys values, so character code 13 matches Keys.Enter and codes 48 to 57
    ''' match D0 to D9.
    ''' </summary>
    Private Function TrapKey(ByVal KCode As String, ByVal sender As System.Object, ByVal e As System.EventArgs) As Boolean
        If KCode = Keys.Enter Then
            TrapKey = True
            Button1_Click(sender, e) 'treat as the Enter Button
        Else
            ' And binds tighter than Or, so this reads as (digit range) Or Backspace.
            If (KCode >= Keys.D0 And KCode <= Keys.D9 Or KCode = Keys.Back) Then
                TrapKey = False
            Else
                TrapKey = True
            End If
        End If
    End Function

    Private Sub Textbox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Goes back to the function selection form and disposes this one.
        starter.SelFuncForm = Nothing
        If starter.SelFuncForm Is Nothing Then
            starter.SelFuncForm = New FSelFunc
            starter.SelFuncForm.Show()
            Me.Dispose()
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Val of an empty box is 0, so one empty box alone passes as hour or minute zero. Only
        ' both empty is rejected.
        If starter.ChalkForm.TextBox1.Text = "" And starter.ChalkForm.TextBox2.Text = "" Then
            MsgBox("Invalid Time")
            starter.ChalkForm.TextBox1.Focus()
            Exit Sub
        End If

        ' TrapKey blocks a minus sign, so only the upper bounds are checked. For example, "24" or
        ' "60" fails.
        If Val(starter.ChalkForm.TextBox1.Text) <= 23 And Val(starter.ChalkForm.TextBox2.Text) <= 59 Then
        Else
            MsgBox("Invalid Time")
            starter.ChalkForm.TextBox1.Focus()
            Exit Sub
        End If

        ' Hiding Button1 stops a second submit while the form switches.
        Me.Button1.Visible = False
        Me.Refresh()
        ' The time is stored as HHMM with no colon, each box as two digits, e.g. "7" and "30" give
        ' "0730". The load code reads it back as two 2-character halves.
        WorkingStorage.StoreCharVal(SaveChalkVal, Format(Val(starter.ChalkForm.TextBox1.Text), "00") & Format(Val(starter.ChalkForm.TextBox2.Text), "00")) ' store chalk time
        WorkingStorage.StoreCharVal(DefaultChalkVal, Format(Val(starter.ChalkForm.TextBox1.Text), "00") & Format(Val(starter.ChalkForm.TextBox2.Text), "00")) ' Save the actual Chalk Time for auditing
        ' The display form adds a colon. For example, "7" and "30" give "07:30".
        WorkingStorage.StoreCharVal(PrintChalkVal, Format(Val(starter.ChalkForm.TextBox1.Text), "00") & ":" & Format(Val(starter.ChalkForm.TextBox2.Text), "00")) 'display chalk time

        ' A sticker flag of "1" sends the flow to the sticker form. Any other value asks
        ' ProgramFlow for the next form.
        If WorkingStorage.GetCharVal(StickerFlagVal) = "1" Then
            starter.StickerForm = Nothing
            If starter.StickerForm Is Nothing Then
                starter.StickerForm = New FSticker
                starter.StickerForm.Show()
                Me.Dispose()
            End If
        Else
            ProgramFlow.GetNextForm("")
            Me.Dispose()
        End If

    End Sub

    Private Sub fChalk_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Determine if the chalk is to be enabled, 0=No, 1=Yes
        If WorkingStorage.GetCharVal(ChalkFlagVal) = "0" Then
            ' With chalking disabled the form hands off and disposes itself before any box is
            ' filled.
            ProgramFlow.GetNextForm("")
            Me.Dispose()
            Exit Sub
        End If

        If WorkingStorage.GetCharVal(LanguageType) = "SPANISH" Then
            starter.ChalkForm.Label1.Text = "LA HORA SE MARCÓ CON TIZA:"
        End If

        If WorkingStorage.GetCharVal(ChalkData) = "CHALKDATA" Then
            ' The search leaves ChalkTimeVal as "NONE" or a matching record's time, which is then
            ' split into the boxes.
            SeekChalkTicketPlate(WorkingStorage.GetCharVal(SavePlateVal), WorkingStorage.GetCharVal(SaveStreetVal), WorkingStorage.GetCharVal(SaveDirectionVal), _
                WorkingStorage.GetCharVal(PrintMeterVal), WorkingStorage.GetCharVal(SaveStateVal), WorkingStorage.GetCharVal(SaveStemVal), WorkingStorage.GetCharVal(SaveNumberVal))
            Dim CT As String = ""
            CT = WorkingStorage.GetCharVal(ChalkTimeVal)
            If CT <> "NONE" Then
                If CT.Length >= 4 Then
                    ' The first two characters are the hour and the next two the minute. For
                    ' example, "1245" gives "12" and "45".
                    TextBox1.Text = CT.Substring(0, 2)
                    TextBox2.Text = CT.Substring(2, 2)
                End If
            End If
        End If

        ' This block runs after the chalk-file lookup, so a stored default replaces any time found
        ' there.
        If WorkingStorage.GetCharVal(RememberChalk) = "STORECHALK" Then
            Dim CT As String = ""
            CT = WorkingStorage.GetCharVal(DefaultChalkVal)
            If CT <> "NONE" Then
                If CT.Length >= 4 Then
                    TextBox1.Text = CT.Substring(0, 2)
                    TextBox2.Text = CT.Substring(2, 2)
                End If
            End If
            Exit Sub
        End If
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        ' Two characters in the hour box move focus to the minute box, and two in the minute box
        ' move it to Button1.
        If Len(starter.ChalkForm.TextBox1.Text) = 2 Then
            starter.ChalkForm.TextBox2.Focus()
        End If
    End Sub

    'TIME MUST BE IN MILITARY 0-24 hrs format
    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        If Len(starter.ChalkForm.TextBox2.Text) = 2 Then
            starter.ChalkForm.Button1.Focus()
        End If
    End Sub

    Sub SeekChalkTicketPlate(ByVal PlatePassed As String, ByVal StreetPassed As String, ByVal DirectionPassed As String, ByVal MeterPassed As String, _
             ByVal StatePassed As String, ByVal StemPassed As String, ByVal NumberPassed As String)
        Dim TableName As String
        Dim TimeResult As String = "NONE"
        ' ChalkTimeVal is reset to "NONE" first, so an empty plate, a missing file or no match all
        ' leave "NONE".
        WorkingStorage.StoreCharVal(ChalkTimeVal, TimeResult)
        If PlatePassed = Nothing Or PlatePassed = "" Then 'how the heck did you get here?
            Exit Sub
        End If

        'Increment through the chalk ticket table..
        'File level read until end of file (null)

        Dim m As ChalkTimeRecord
        m = New ChalkTimeRecord
        ' Each unit and stamp date has its own file. The name is "CHAL", the unit number, "_", the
        ' stamp date and ".R".
        TableName = "CHAL" + WorkingStorage.GetCharVal(PrintUnitNumber) + "_" + WorkingStorage.GetCharVal(StampDateVal) + ".R"
        If File.Exists("\DORDALIA\" & TableName) = True Then
            Using streamreader As StreamReader = New StreamReader("\DORDALIA\" & TableName)
                Do
                    m.WholeLine = streamreader.ReadLine() ' get record
                    ' number, street, plate, date and location fields must match
                    If m.WholeLine <> Nothing Then
                        ' Plate, state, street and date must match exactly.
                        If (PlatePassed = m.PlateField And StatePassed = m.StateField And StreetPassed = m.StreetField) And m.DateField = WorkingStorage.GetCharVal(SaveDateVal) Then
                            ' For direction, meter, number and stem, an empty field in the record
                            ' matches anything. A record meter or number of "NA" also matches an
                            ' empty passed value.
                            If (IIf(m.DirectionField = "", True, IIf(DirectionPassed = m.DirectionField, True, False))) And _
                                (IIf(m.MeterField = "", True, IIf(MeterPassed = m.MeterField, True, IIf(m.MeterField = "NA" And MeterPassed = "", True, False)))) And _
                                (IIf(m.NumberField = "", True, IIf(NumberPassed = m.NumberField, True, IIf(m.NumberField = "NA" And NumberPassed = "", True, False)))) And _
                                (IIf(m.StemField = "", True, IIf(StemPassed = m.StemField, True, False))) Then
                                TimeResult = m.TimeField
                                WorkingStorage.StoreCharVal(ChalkTimeVal, TimeResult) 'saving off the chalk time 
                                ' The first matching record wins, and later lines are not read.
                                Exit Do
                            End If
                        End If
                    End If
                Loop Until m.WholeLine Is Nothing
                streamreader.Close()
            End Using
        End If
    End Sub
End Class
