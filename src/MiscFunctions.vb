Imports System.IO


Module MiscFunctions
    Public Sub VoidTheTicket()
        If GetCharVal(236) = "LINECOUNT" Then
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
        TicketVoidFlag = 1


        SaveVoidTFile()
        EraseVoidedPictures()

        TicketVoidFlag = 0

    End Sub

    Public Sub EraseVoidedPictures()
        If Directory.Exists("\dordalia\pictures") Then
            If File.Exists("\dordalia\pictures\" + GetCharVal(1) + "-1.jpg") Then
                File.Delete("\dordalia\pictures\" + GetCharVal(1) + "-1.jpg")
            End If
            If File.Exists("\dordalia\pictures\" + GetCharVal(1) + "-2.jpg") Then
                File.Delete("\dordalia\pictures\" + GetCharVal(1) + "-2.jpg")
            End If
            If File.Exists("\dordalia\pictures\" + GetCharVal(1) + "-3.jpg") Then
                File.Delete("\dordalia\pictures\" + GetCharVal(1) + "-3.jpg")
            End If
        End If
    End Sub

    Public Sub AddFeeFine1()
        Dim AddedFee As Decimal
        Dim StringPoint As String = ""

        If GetCharVal(278) = "SKIP" Then
            StoreCharVal(158, "00.00")
            Return
        End If

        If Val(GetCharVal(158)) = 0D Then
            Return
        End If

        AddedFee = 0D

        AddedFee = GetCharVal(19) + Val(GetCharVal(158))

        StringPoint = ""
        StringPoint = AddedFee.ToString


        If InStr(StringPoint, ".") > 0 Then
            If StringPoint.Length - InStr(StringPoint, ".") = 1 Then
                StringPoint = StringPoint + "0"
            End If
        Else
            StringPoint = StringPoint + ".00"
        End If

        StoreCharVal(19, StringPoint)
    End Sub

    Public Sub AddFeeFine2()
        Dim AddedFee As Decimal
        Dim StringPoint As String = ""

        If GetCharVal(278) = "SKIP" Then
            StoreCharVal(158, "00.00")
            Return
        End If

        If Val(GetCharVal(158)) = 0D Then
            Return
        End If

        AddedFee = 0D

        AddedFee = GetCharVal(20) + Val(GetCharVal(158))

        StringPoint = ""
        StringPoint = AddedFee.ToString


        If InStr(StringPoint, ".") > 0 Then
            If StringPoint.Length - InStr(StringPoint, ".") = 1 Then
                StringPoint = StringPoint + "0"
            End If
        Else
            StringPoint = StringPoint + ".00"
        End If

        StoreCharVal(20, StringPoint)
    End Sub

    Public Sub AddFeeFine3()
        Dim AddedFee As Decimal
        Dim StringPoint As String = ""

        If GetCharVal(278) = "SKIP" Then
            StoreCharVal(158, "00.00")
            Return
        End If

        If Val(GetCharVal(158)) = 0D Then
            Return
        End If

        AddedFee = 0D

        AddedFee = GetCharVal(21) + Val(GetCharVal(158))

        StringPoint = ""
        StringPoint = AddedFee.ToString


        If InStr(StringPoint, ".") > 0 Then
            If StringPoint.Length - InStr(StringPoint, ".") = 1 Then
                StringPoint = StringPoint + "0"
            End If
        Else
            StringPoint = StringPoint + ".00"
        End If

        StoreCharVal(21, StringPoint)
    End Sub

End Module
