' The form shows the chalk time for the vehicle whose details sit in WorkingStorage, next to the
' current time. On load, DrawTheChalk builds a fixed-column record and calls SeekChalkPlate to
' search the day's chalk file under \dordalia for a matching record. If one is found, its time is
' shown; otherwise "NEW" is shown and the record is appended, creating the file if needed.
' ChalkTimeRecord reads back the same column layout that DrawTheChalk writes. Pressing Enter in
' the text box or clicking the button resets the chalk order value, requests the next chalking
' form and disposes this one.
Imports System.IO

Public Class FChalkTime

    Dim RealTime As String = ""
    Dim ChalkSave As String = ""
    Dim ChalkTime As String = ""
    Dim CurrentTime As String = ""

    Private Sub Me_Resize(ByVal sender As System.Object, _
         ByVal e As System.EventArgs) Handles MyBase.Resize

        ' Keeps Button1 aligned 5 pixels from the right edge after every resize, and hides the
        ' soft keyboard whenever the screen is rotated away from Angle0.
        Button1.Left = Me.Width - Button1.Width - 5
        If Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation <> Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0 Then
            SIPToggle.HideKeyboard()
        End If
        Me.Refresh()
    End Sub

    Private Function TrapKey(ByVal KCode As String, ByVal sender As Object, ByVal e As System.EventArgs) As Boolean
        ' KCode arrives as the string form of Asc(e.KeyChar), and VB converts it back to a number
        ' for this comparison. Returning True marks the key handled, so the Enter character never
        ' reaches TextBox1.
        If KCode = 13 Then   ' code for Enter key
            TrapKey = True
            Button1_Click(sender, e)
        Else
            TrapKey = False
        End If
    End Function

    Private Sub Textbox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        e.Handled = TrapKey(Asc(e.KeyChar), sender, e)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' A hidden button cannot be clicked again while the next form is being requested.
        Button1.Visible = False
        Me.Refresh()

        WorkingStorage.StoreLongVal(CurrentChaOrderVal, 0)

        ProgramFlow.GetNextChalkingForm()

        ' Disposal comes after GetNextChalkingForm, so nothing on this form may be used once the
        ' call returns.
        Me.Dispose()

    End Sub

    Private Sub FChalkTime_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Only "SPANISH" changes the captions. Any other value keeps the designer text.
        If WorkingStorage.GetCharVal(LanguageType) = "SPANISH" Then
            Label3.Text = "MARCAR"
            Label1.Text = "ACTUAL"
        End If

        ' This runs before DrawTheChalk, which reads the time and date values from WorkingStorage.
        GetDate.GetDateTime()

        DrawTheChalk()

    End Sub

    Private Sub DrawTheChalk()

        Dim FileName As String
        Dim ChalkLine As String = ""

        RealTime = WorkingStorage.GetCharVal(PrintTimeVal)
        ChalkSave = WorkingStorage.GetCharVal(SaveTimeVal)

        ChalkLine = WorkingStorage.GetCharVal(SaveChalkPlateVal)
        ChalkLine = ChalkLine.PadRight(8, " "c)
        ChalkLine = ChalkLine + WorkingStorage.GetCharVal(SaveChalkStreetVal)
        ChalkLine = ChalkLine.PadRight(11, " "c)
        ChalkLine = ChalkLine + WorkingStorage.GetCharVal(SaveChalkDirectionVal)
        ChalkLine = ChalkLine.PadRight(12, " "c)
        ChalkLine = ChalkLine + WorkingStorage.GetCharVal(SaveChalkMeterVal)
        ChalkLine = ChalkLine.PadRight(20, " "c)
        ChalkLine = ChalkLine + WorkingStorage.GetCharVal(SaveChalkStateVal)
        ChalkLine = ChalkLine.PadRight(22, " "c)
        ChalkLine = ChalkLine + WorkingStorage.GetCharVal(SaveTimeVal)
        ChalkLine = ChalkLine.PadRight(26, " "c)
        ChalkLine = ChalkLine + WorkingStorage.GetCharVal(PrintBadgeVal)
        ChalkLine = ChalkLine.PadRight(31, " "c)
        ChalkLine = ChalkLine + WorkingStorage.GetCharVal(SaveDateVal)
        ChalkLine = ChalkLine.PadRight(37, " "c)
        ChalkLine = ChalkLine + WorkingStorage.GetCharVal(SaveChalkStemVal)
        ChalkLine = ChalkLine.PadRight(39, " "c)
        ChalkLine = ChalkLine + WorkingStorage.GetCharVal(SaveChalkNumberVal)
        ChalkLine = ChalkLine.PadRight(45, " "c)


        ' There is one file per unit number and stamp-date value. SeekChalkPlate builds the same
        ' name.
        FileName = "CHAL" + WorkingStorage.GetCharVal(PrintUnitNumber) + "_" + WorkingStorage.GetCharVal(StampDateVal) + ".R"

        If System.IO.File.Exists("\dordalia\" + FileName) = True Then
            SeekChalkPlate(WorkingStorage.GetCharVal(SaveChalkPlateVal), WorkingStorage.GetCharVal(SaveChalkStreetVal), WorkingStorage.GetCharVal(SaveChalkDirectionVal), WorkingStorage.GetCharVal(SaveChalkMeterVal), WorkingStorage.GetCharVal(SaveChalkStateVal), WorkingStorage.GetCharVal(SaveChalkStemVal), WorkingStorage.GetCharVal(SaveChalkNumberVal))
            ' SeekChalkPlate stores "NONE" before searching and replaces it only on a match, so
            ' "NONE" means no earlier record was found or the plate was empty.
            If WorkingStorage.GetCharVal(ChalkTimeVal) = "NONE" Then
                ChalkTime = RealTime
                CurrentTime = "NEW"
                Label2.Text = ChalkTime
                Label4.Text = CurrentTime
                ' Appending the record lets the next lookup for this vehicle find this chalk time.
                Dim sw As StreamWriter = File.AppendText("\dordalia\" + FileName)
                sw.WriteLine(ChalkLine)
                ' Update the underlying file.
                sw.Flush()
                ' Close the stream.
                sw.Close()
            Else
                ChalkTime = WorkingStorage.GetCharVal(ChalkTimeVal)
                ' The stored time is expected to hold four characters, and a colon is inserted
                ' after the second one: "0930" becomes "09:30".
                ChalkTime = ChalkTime.Substring(0, 2) + ":" + ChalkTime.Substring(2, 2)
                Label2.Text = ChalkTime
                Label4.Text = WorkingStorage.GetCharVal(PrintTimeVal)
            End If
        Else
            ChalkTime = RealTime
            CurrentTime = "NEW"
            Label2.Text = ChalkTime
            Label4.Text = CurrentTime
            If System.IO.File.Exists("\dordalia\" + FileName) = True Then
                Dim sw As StreamWriter = File.AppendText("\dordalia\" + FileName)
                sw.WriteLine(ChalkLine)
                ' Update the underlying file.
                sw.Flush()
                ' Close the stream.
                sw.Close()
            Else
                ' A new StreamWriter on this path creates the file when it is absent.
                Using sw As New StreamWriter("\dordalia\" + FileName)
                    sw.WriteLine(ChalkLine)
                    ' Update the underlying file.
                    sw.Flush()
                    ' Close the stream.
                    sw.Close()
                End Using
            End If
        End If

    End Sub

    Sub SeekChalkPlate(ByVal PlatePassed As String, ByVal StreetPassed As String, ByVal DirectionPassed As String, ByVal MeterPassed As String, ByVal StatePassed As String, ByVal StemPassed As String, ByVal NumberPassed As String)

        Dim ChalkTimeMatched As String = "NONE"

        Dim Record As New ChalkTimeRecord
        Dim FileName As String

        ' Storing "NONE" first guarantees the caller sees a defined value on the early exit and
        ' when no line matches.
        WorkingStorage.StoreCharVal(ChalkTimeVal, ChalkTimeMatched)

        ' With no plate there is nothing to match, so the file is not read.
        If PlatePassed = Nothing Or PlatePassed = "" Then
            Exit Sub
        End If

        FileName = "CHAL" + WorkingStorage.GetCharVal(PrintUnitNumber) + "_" + WorkingStorage.GetCharVal(StampDateVal) + ".R"

        If System.IO.File.Exists("\DORDALIA\" + FileName) Then
            Using sr1 As StreamReader = New StreamReader("\DORDALIA\" + FileName)
                Do
                    Record.WholeLine = sr1.ReadLine
                    ' An empty string compares equal to Nothing in VB. Blank lines are therefore
                    ' skipped before any field Substring runs on them.
                    If Record.WholeLine <> Nothing Then
                        ' Every written field except the badge must match, including the date,
                        ' which is compared against SaveDateVal. The first matching line wins and
                        ' ends the search.
                        If PlatePassed = Record.PlateField And StatePassed = Record.StateField And DirectionPassed = Record.DirectionField And MeterPassed = Record.MeterField And NumberPassed = Record.NumberField And StreetPassed = Record.StreetField And Record.DateField = WorkingStorage.GetCharVal(SaveDateVal) And StemPassed = Record.StemField Then
                            ChalkTimeMatched = Record.TimeField()
                            WorkingStorage.StoreCharVal(ChalkTimeVal, ChalkTimeMatched)
                            Exit Do
                        End If
                    End If
                Loop Until Record.WholeLine Is Nothing
                ' Close the file
                sr1.Close()
            End Using
        End If

    End Sub

End Class

''' <summary>
''' This structure holds one line of the chalk file and slices it by fixed columns, trimming each
''' field. NumberField needs a line of at least 45 characters, the length DrawTheChalk pads to.
''' </summary>
Structure ChalkTimeRecord
    Dim WholeLine As String
    Function PlateField() As String
        Return Trim(WholeLine.Substring(0, 8))
    End Function
    Function StreetField() As String
        Return Trim(WholeLine.Substring(8, 3))
    End Function
    Function DirectionField() As String
        Return Trim(WholeLine.Substring(11, 1))
    End Function
    Function MeterField() As String
        Return Trim(WholeLine.Substring(12, 8))
    End Function
    Function StateField() As String
        Return Trim(WholeLine.Substring(20, 2))
    End Function
    Function TimeField() As String
        Return Trim(WholeLine.Substring(22, 4))
    End Function
    ''' <summary>
    ''' This field holds the badge column, which SeekChalkPlate does not compare.
    ''' </summary>
    Function IdField() As String
        Return Trim(WholeLine.Substring(26, 5))
    End Function
    Function DateField() As String
        Return Trim(WholeLine.Substring(31, 6))
    End Function
    Function StemField() As String
        Return Trim(WholeLine.Substring(37, 2))
    End Function
    Function NumberField() As String
        Return Trim(WholeLine.Substring(39, 6))
    End Function
End Structure
