''' <summary>
''' Records the current chalk entry and shows every entry for the same plate from today's chalk
''' file. On load it takes the date and time and shows the time, then appends the saved chalk fields
''' as one 45-character line. It then reads that file back and lists each line with a matching
''' plate. Pressing Enter or the button resets the chalk order, opens the next chalking form and
''' disposes this one.
''' </summary>
Public Class FMultipleChalksForm

    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        Button1.Left = Me.Width - Button1.Width - 5
        TextBox1.Width = Me.Width - 3

        ' Any rotated orientation hides the soft keyboard.
        If Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation <> Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0 Then

            SIPToggle.HideKeyboard()

        End If

        Me.Refresh()


    End Sub

    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, ByVal e As EventArgs) As Boolean

        ' KCode arrives as the text of Asc's result, so for Enter "13" is compared numerically
        ' with 13 and matches.
        Const Enter As Double = 13

        If KCode = Enter Then
            TrapKey = True

            ' The click hides the button, so a second Enter after the click does not advance
            ' twice.
            If Button1.Visible Then
                Button1_Click(sender, e)
            End If

        Else

            TrapKey = False

        End If


    End Function

    Private Sub Textbox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress

        ' Marking Enter handled keeps it out of the textbox text.
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' Hiding the button first blocks repeat clicks while the next form loads.
        Button1.Visible = False
        Me.Refresh()

        WorkingStorage.StoreLongVal(CurrentChaOrderVal, 0)

        ProgramFlow.GetNextChalkingForm()


        ' Dispose runs after the next form has been requested.
        Dispose()

    End Sub

    Private Sub FMultipleChalksForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        GetDate.GetDateTime()


        Label3.Text = "Current Time:   " + WorkingStorage.GetCharVal(PrintTimeVal)


        ' Saving comes before the read-back so the entry just made appears in the list.
        SaveTheChalkTime()
        GetChalkTimes(WorkingStorage.GetCharVal(SaveChalkPlateVal))

    End Sub

    Private Sub SaveTheChalkTime()

        Dim ChalkFileName As String
        Dim Dordalia As String = ""

        ' Each PadRight brings the line up to the end column of the field just added. A
        ' 6-character plate gets 2 spaces, so the street starts at the ninth character, matching
        ' ChalkLineRecord's offsets.
        Dordalia = WorkingStorage.GetCharVal(SaveChalkPlateVal)         '1-8
        Dordalia = Dordalia.PadRight(8, " ")
        Dordalia += WorkingStorage.GetCharVal(SaveChalkStreetVal)        '9-11
        Dordalia = Dordalia.PadRight(11, " ")
        Dordalia += WorkingStorage.GetCharVal(SaveChalkDirectionVal)        '12
        Dordalia = Dordalia.PadRight(12, " ")
        Dordalia += WorkingStorage.GetCharVal(SaveChalkMeterVal)        '13-20
        Dordalia = Dordalia.PadRight(20, " ")
        Dordalia += WorkingStorage.GetCharVal(SaveChalkStateVal)        '21-22
        Dordalia = Dordalia.PadRight(22, " ")
        Dordalia += WorkingStorage.GetCharVal(SaveTimeVal)         '23-26
        Dordalia = Dordalia.PadRight(26, " ")
        Dordalia += WorkingStorage.GetCharVal(PrintBadgeVal)         '27-31
        Dordalia = Dordalia.PadRight(31, " ")
        Dordalia += WorkingStorage.GetCharVal(SaveDateVal)         '32-37
        Dordalia = Dordalia.PadRight(37, " ")
        Dordalia += WorkingStorage.GetCharVal(SaveChalkStemVal)        '38-39
        Dordalia = Dordalia.PadRight(39, " ")
        Dordalia += WorkingStorage.GetCharVal(SaveChalkNumberVal)        '40-45
        Dordalia = Dordalia.PadRight(45, " ")


        ' Unit number plus stamp date gives one file per unit per day. GetChalkTimes builds the
        ' same name.
        ChalkFileName = "CHAL" + WorkingStorage.GetCharVal(PrintUnitNumber) + "_" + WorkingStorage.GetCharVal(StampDateVal) + ".R"

        ' Appends to an existing file, otherwise creates it with this first line.
        If System.IO.File.Exists("\dordalia\" & ChalkFileName) Then

            Dim ChalkWriter As System.IO.StreamWriter

            ChalkWriter = System.IO.File.AppendText("\dordalia\" & ChalkFileName)
            ChalkWriter.WriteLine(Dordalia)
            ChalkWriter.Flush()
            ChalkWriter.Close()


        Else

            Using FileIO As New System.IO.StreamWriter("\dordalia\" & ChalkFileName)
                FileIO.WriteLine(Dordalia)
                FileIO.Flush()
                FileIO.Close()

            End Using

        End If

    End Sub

    Public Sub GetChalkTimes(ByVal PlatePassed As String)

        ' With no plate there is nothing to match, so no lines are listed.
        If PlatePassed = Nothing Or PlatePassed = "" Then Exit Sub

        Dim Scanline As String = ""
        Dim Line As ChalkLineRecord = New ChalkLineRecord
        Dim ChalkFileName As String = "CHAL" + WorkingStorage.GetCharVal(PrintUnitNumber) + "_" + WorkingStorage.GetCharVal(StampDateVal) + ".R"


        If System.IO.File.Exists("\DORDALIA\" & ChalkFileName) Then

            Using Filein As New System.IO.StreamReader("\DORDALIA\" & ChalkFileName)

                Do
                    ' ReadLine returns Nothing at end of file, which ends the loop.
                    Line.WholeLine = Filein.ReadLine()


                    ' Comparing with Nothing treats an empty string as equal, so blank lines are
                    ' skipped as well as end of file.
                    If Line.WholeLine <> Nothing Then

                        If PlatePassed = Line.PlateField Then

                            Scanline = Line.PlateField() + " " + Line.StateField() + " " + Line.StreetField() + " " + Line.NumberField()
                            ' The time column "0915" shows as "09:15" after the plate, state,
                            ' street and number, padded to 20 characters.
                            Scanline = Scanline.PadRight(20) + Line.TimeField.Substring(0, 2) + ":" + Line.TimeField.Substring(2) + vbCrLf

                            TextBox1.Text = TextBox1.Text + Scanline

                        End If
                    End If
                Loop Until Line.WholeLine Is Nothing

                Filein.Close()
            End Using

        End If

    End Sub


End Class
