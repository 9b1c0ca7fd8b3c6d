' Saves the IOU read string to a history file and prints IOU copies over the serial port. On load,
' a read string longer than 10 characters replaces any existing
' \dordalia\DL-<citation>-<plate>-<state>.r, then SaveTickFile runs. Timer1's tick prints, closes
' the port and moves to the next IOU form; Button1 moves on without printing.
Imports System.IO
Imports System.Threading
Public Class FIOUPrint

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        GetNextIOUForm()
        Dispose()

    End Sub

    Private Sub FIOUPrint_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If Len(GetCharVal(IOUReadStringVal)) > 10 Then
            Dim HistFileName As String = ("\dordalia\DL-" + GetCharVal(PrintCitationVal) + "-" + Trim(GetCharVal(PrintPlateVal)) + "-" + Trim(GetCharVal(SaveStateVal)) + ".r")
            If System.IO.File.Exists(HistFileName) = True Then
                System.IO.File.Delete(HistFileName)
            End If
            Using objWriter As New System.IO.StreamWriter(HistFileName)
                objWriter.WriteLine(GetCharVal(IOUReadStringVal))
                objWriter.Flush()
                objWriter.Close()
            End Using
        End If

        SaveTickFile()

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim g, j As Integer
        ' Disabled first so the print job runs only once for this form.
        Timer1.Enabled = False
        Me.Refresh()
        Dim sRet As Integer = 0
        PortRetries = 0
        sRet = SetSerial.OpenPortNew("\DORDALIA\PRINTIOU.TXT")
        ' Val gives 0 for a blank or non-numeric count, so For 1 To 0 prints nothing; "3" prints
        ' three copies.
        j = Val(GetCharVal(IOUReprintCopiesVal))
        For g = 1 To j
            Thread.Sleep(35)
            StoreCharVal(PreviousPrintVal, "*START")
            StoreCharVal(NextPrintVal, "*END")
            PrintALittleBit("\dordalia\IOUlayout.a")
            Thread.Sleep(95)
        Next g
        SetSerial.ClosePortNew()
        GetNextIOUForm()
        Dispose()
    End Sub
End Class
