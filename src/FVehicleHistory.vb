Public Class FVehicleHistory

    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Button2.Left = Me.Width - Button2.Width - 5
        TextBox1.Width = Me.Width - 3
        If Microsoft.WindowsCE.Forms.SystemSettings.ScreenOrientation <> Microsoft.WindowsCE.Forms.ScreenOrientation.Angle0 Then
            SIPToggle.HideKeyboard()
        End If
        Me.Refresh()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        starter.SelFuncForm = Nothing
        If starter.SelFuncForm Is Nothing Then
            starter.SelFuncForm = New FSelFunc
            starter.SelFuncForm.Show()
            Me.Dispose()
        End If
    End Sub

    Private Sub FVehicleHistory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ALine As String
        Dim Line As ChalkLineRecord = New ChalkLineRecord
        Dim ChalkFile As String
        Dim BootState As String

        If GetCharVal(LanguageType) = "SPANISH" Then
            Label3.Text = "TABLILLA: " + GetCharVal(PrintPlateVal)
        Else
            Label3.Text = "Plate: " + GetCharVal(PrintPlateVal)
        End If

        ' Slot 218 must be today's date for the chalk file name.
        GetDate.GetDateTime()

        ' Tickets still on the device: the plate is in columns 39-46 of ticket.r.
        If System.IO.File.Exists("\dordalia\ticket.r") = True Then
            Using sr As New StreamReader("\dordalia\ticket.r")
                Do
                    ALine = sr.ReadLine()
                    If ALine <> Nothing Then
                        If Trim(Mid(ALine, 40, 8)) = GetCharVal(PrintPlateVal) Then
                            TextBox1.Text = TextBox1.Text + ALine + vbCrLf
                        End If
                    End If
                Loop Until ALine Is Nothing
                sr.Close()
            End Using
        End If

        ' Today's chalks, from the file FChalkTime and FMultipleChalksForm write.
        ChalkFile = "\dordalia\CHAL" + GetCharVal(PrintUnitNumber) + "_" + GetCharVal(StampDateVal) + ".R"
        If System.IO.File.Exists(ChalkFile) = True Then
            Using sr1 As New StreamReader(ChalkFile)
                Do
                    Line.WholeLine = sr1.ReadLine()
                    If Line.WholeLine <> Nothing Then
                        If Line.PlateField = GetCharVal(PrintPlateVal) Then
                            TextBox1.Text = TextBox1.Text + Line.WholeLine + vbCrLf
                        End If
                    End If
                Loop Until Line.WholeLine Is Nothing
                sr1.Close()
            End Using
        End If

        ' The boot list is keyed by state and plate; no state is asked here, so the last state
        ' entered is used, or the home state when there is none. Slot 73 holds the answer.
        BootState = GetCharVal(SaveStateVal)
        If BootState = "" Then BootState = GetCharVal(DefaultState)
        BootRoutines.GetBootList("|" + BootState + GetCharVal(PrintPlateVal), 1, 1)
        TextBox1.Text = TextBox1.Text + GetCharVal(PrintBootListReasonVal)

        If GetCharVal(MenuProgramVal) = VehiclePrintoutMenu Then
            PortRetries = 0
            SetSerial.OpenPortNew("\DORDALIA\PRINTER.TXT")
            ReadLayout.PrintThis(Label3.Text + vbCrLf + TextBox1.Text + vbCrLf)
            SetSerial.ClosePortNew()
        End If
    End Sub
End Class
