' Handles voiding a ticket and adding the stored fee to a stored fine. VoidTheTicket prints a void
' banner and then calls SaveVoidTFile and EraseVoidedPictures while TicketVoidFlag is 1. The three
' AddFeeFine routines work the same way and differ only in which fine field, 1, 2 or 3, they
' update.
Imports System.IO


Module MiscFunctions
    Public Sub VoidTheTicket()
        ' In LINECOUNT mode only the banner and a feed of 2 are printed; otherwise a blank line
        ' and a further feed of 46 follow, with pauses between the printer calls.
        If GetCharVal(LineCountFlag) = "LINECOUNT" Then
            PrintThis(Chr(18) + Chr(112) + Chr(0))
            PrintThis("   --VOID VOID VOID VOID VOID VOID--")
            FeedPaperDots2(2)
            System.Threading.Thread.Sleep(35)
        Else
            PrintThis(Chr(18) + Chr(112) + Chr(0))

            PrintThis("   --VOID VOID VOID VOID VOID VOID--")
            FeedPaperDots2(2)
            System.Threading.Thread.Sleep(35)
            PrintThis("")
            System.Threading.Thread.Sleep(150)

            FeedPaperDots2(46)
        End If
        ' The flag is set just before the two calls below and cleared after them, so it is 1
        ' exactly while they run.
        TicketVoidFlag = 1


        SaveVoidTFile()
        EraseVoidedPictures()

        TicketVoidFlag = 0

    End Sub

    Public Sub EraseVoidedPictures()
        If Directory.Exists("\dordalia\pictures") Then
            ' Deletes up to three pictures named after the current citation value with suffixes -1
            ' to -3; any that are absent are skipped.
            If File.Exists("\dordalia\pictures\" + GetCharVal(PrintCitationVal) + "-1.jpg") Then
                File.Delete("\dordalia\pictures\" + GetCharVal(PrintCitationVal) + "-1.jpg")
            End If
            If File.Exists("\dordalia\pictures\" + GetCharVal(PrintCitationVal) + "-2.jpg") Then
                File.Delete("\dordalia\pictures\" + GetCharVal(PrintCitationVal) + "-2.jpg")
            End If
            If File.Exists("\dordalia\pictures\" + GetCharVal(PrintCitationVal) + "-3.jpg") Then
                File.Delete("\dordalia\pictures\" + GetCharVal(PrintCitationVal) + "-3.jpg")
            End If
        End If
    End Sub

    Public Sub AddFeeFine1()
        Dim AddedFee As Decimal
        Dim StringPoint As String = ""

        ' With fees switched off, the fee itself is cleared to 00.00 and the fine is left as it
        ' was.
        If GetCharVal(NoFeeFlag) = "SKIP" Then
            StoreCharVal(PrintFeeVal, "00.00")
            Return
        End If

        ' A zero or non-numeric fee leaves the fine string untouched, including its formatting.
        If Val(GetCharVal(PrintFeeVal)) = 0D Then
            Return
        End If

        AddedFee = 0D

        ' The stored fine string is converted to a number for the addition, so it must hold a
        ' numeric value; a fine of 25 and a fee of 5.5 give 30.5.
        AddedFee = GetCharVal(PrintFine1Val) + Val(GetCharVal(PrintFeeVal))

        StringPoint = ""
        StringPoint = AddedFee.ToString


        ' Forces two decimals: 30.5 has one digit after the point and becomes 30.50, 30 gets .00,
        ' and a value with two or more decimals is kept as is.
        If InStr(StringPoint, ".") > 0 Then
            If StringPoint.Length - InStr(StringPoint, ".") = 1 Then
                StringPoint = StringPoint + "0"
            End If
        Else
            StringPoint = StringPoint + ".00"
        End If

        StoreCharVal(PrintFine1Val, StringPoint)
    End Sub

    Public Sub AddFeeFine2()
        Dim AddedFee As Decimal
        Dim StringPoint As String = ""

        If GetCharVal(NoFeeFlag) = "SKIP" Then
            StoreCharVal(PrintFeeVal, "00.00")
            Return
        End If

        If Val(GetCharVal(PrintFeeVal)) = 0D Then
            Return
        End If

        AddedFee = 0D

        AddedFee = GetCharVal(PrintFine2Val) + Val(GetCharVal(PrintFeeVal))

        StringPoint = ""
        StringPoint = AddedFee.ToString


        If InStr(StringPoint, ".") > 0 Then
            If StringPoint.Length - InStr(StringPoint, ".") = 1 Then
                StringPoint = StringPoint + "0"
            End If
        Else
            StringPoint = StringPoint + ".00"
        End If

        StoreCharVal(PrintFine2Val, StringPoint)
    End Sub

    Public Sub AddFeeFine3()
        Dim AddedFee As Decimal
        Dim StringPoint As String = ""

        If GetCharVal(NoFeeFlag) = "SKIP" Then
            StoreCharVal(PrintFeeVal, "00.00")
            Return
        End If

        If Val(GetCharVal(PrintFeeVal)) = 0D Then
            Return
        End If

        AddedFee = 0D

        AddedFee = GetCharVal(PrintFine3Val) + Val(GetCharVal(PrintFeeVal))

        StringPoint = ""
        StringPoint = AddedFee.ToString


        If InStr(StringPoint, ".") > 0 Then
            If StringPoint.Length - InStr(StringPoint, ".") = 1 Then
                StringPoint = StringPoint + "0"
            End If
        Else
            StringPoint = StringPoint + ".00"
        End If

        StoreCharVal(PrintFine3Val, StringPoint)
    End Sub

End Module
