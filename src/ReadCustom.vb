Imports System.IO

Module ReadCustom
    ''' <summary>
    ''' Holds one raw line of the file. The first two characters are the setting code and the rest
    ''' is its value.
    ''' </summary>
    Public Structure sCustomRecord
        Public Code As String
        ''' <summary>
        ''' Needs a Code of at least two characters, or Substring throws. The reader ensures this by
        ''' skipping lines shorter than three.
        ''' </summary>
        Public Function CodeField() As String
            Dim X As String
            X = Code.Substring(0, 2)
            Return X
        End Function
        ''' <summary>
        ''' Returns everything after the code with spaces trimmed. For example, "ML  42 " gives "42"
        ''' and "AI " gives "".
        ''' </summary>
        Public Function Descrip() As String
            Dim X As String
            X = Trim(Code.Substring(2, Code.Length - 2))
            Return X
        End Function
    End Structure

    ''' <summary>
    ''' Runs once the file is read, and every later setting depends on it. If the file is missing,
    ''' the routine exits early, so none of the defaults after the loop are applied in that case.
    ''' </summary>
    Public Sub ReadCustomLayout()
        ' Sets 263 to "NO" before reading. A CS line in the file overwrites it, so "NO" holds only
        ' when the file has no CS line.
        WorkingStorage.StoreCharVal(263, "NO")
        Dim Custom As sCustomRecord
        Dim Line As String = ""
        If File.Exists("\DORDALIA\CUSTOM.A") Then
        Else
            MsgBox("MISSING CUSTOM.A FILE")
            Exit Sub
        End If
        Dim Sr As New StreamReader("\DORDALIA\CUSTOM.A")
        Do
            Custom.Code = Sr.ReadLine()
            ' In VB, comparing a string with Nothing using = also matches "". So blank lines are
            ' skipped here, and so is the end of the file, where ReadLine returns Nothing. Only
            ' the Is Nothing test on the Loop line ends the loop, so blank lines do not stop
            ' reading.
            If Custom.Code = Nothing Then : GoTo NextLine : End If
            ' A code with no value character after it is ignored. This also keeps CodeField from
            ' failing on short lines.
            If Custom.Code.Length < 3 Then : GoTo NextLine : End If
            ' The tests are independent Ifs with no Else. If a code appears more than once, the
            ' last line in the file wins. Codes are case-sensitive, and unknown codes are ignored
            ' without any message.
            If Custom.CodeField() = "AI" Then : WorkingStorage.StoreCharVal(292, Custom.Descrip()) : End If
            If Custom.CodeField() = "AL" Then : WorkingStorage.StoreCharVal(264, Custom.Descrip()) : End If
            If Custom.CodeField() = "AM" Then : WorkingStorage.StoreCharVal(403, Custom.Descrip()) : End If
            If Custom.CodeField() = "AP" Then : WorkingStorage.StoreCharVal(260, Custom.Descrip()) : End If
            If Custom.CodeField() = "BM" Then : WorkingStorage.StoreCharVal(402, Custom.Descrip()) : End If
            If Custom.CodeField() = "BT" Then : WorkingStorage.StoreCharVal(268, Custom.Descrip()) : End If
            If Custom.CodeField() = "CD" Then : WorkingStorage.StoreCharVal(238, Custom.Descrip()) : End If
            If Custom.CodeField() = "CI" Then : WorkingStorage.StoreCharVal(295, Custom.Descrip()) : End If
            If Custom.CodeField() = "CL" Then : WorkingStorage.StoreCharVal(342, Custom.Descrip()) : End If
            If Custom.CodeField() = "CM" Then : WorkingStorage.StoreCharVal(335, Custom.Descrip()) : End If
            If Custom.CodeField() = "CP" Then : WorkingStorage.StoreCharVal(262, Custom.Descrip()) : End If
            If Custom.CodeField() = "CS" Then : WorkingStorage.StoreCharVal(263, Custom.Descrip()) : End If
            If Custom.CodeField() = "D1" Then : WorkingStorage.StoreCharVal(338, Custom.Descrip()) : End If
            If Custom.CodeField() = "D2" Then : WorkingStorage.StoreCharVal(339, Custom.Descrip()) : End If
            If Custom.CodeField() = "D3" Then : WorkingStorage.StoreCharVal(340, Custom.Descrip()) : End If
            If Custom.CodeField() = "DC" Then : WorkingStorage.StoreCharVal(266, Custom.Descrip()) : End If
            If Custom.CodeField() = "DD" Then : WorkingStorage.StoreCharVal(336, Custom.Descrip()) : End If
            If Custom.CodeField() = "DR" Then : WorkingStorage.StoreCharVal(259, Custom.Descrip()) : End If
            If Custom.CodeField() = "EX" Then : WorkingStorage.StoreCharVal(235, Custom.Descrip()) : End If
            If Custom.CodeField() = "ER" Then : WorkingStorage.StoreCharVal(240, Custom.Descrip()) : End If
            If Custom.CodeField() = "FB" Then : WorkingStorage.StoreCharVal(267, Custom.Descrip()) : End If
            If Custom.CodeField() = "H2" Then : WorkingStorage.StoreCharVal(272, Custom.Descrip()) : End If
            If Custom.CodeField() = "HC" Then : WorkingStorage.StoreCharVal(261, Custom.Descrip()) : End If
            If Custom.CodeField() = "HD" Then : WorkingStorage.StoreCharVal(258, Custom.Descrip()) : End If
            If Custom.CodeField() = "HK" Then : WorkingStorage.StoreCharVal(341, Custom.Descrip()) : End If
            If Custom.CodeField() = "HS" Then : WorkingStorage.StoreCharVal(226, Custom.Descrip()) : End If
            If Custom.CodeField() = "IO" Then : WorkingStorage.StoreCharVal(354, Custom.Descrip()) : End If
            If Custom.CodeField() = "IR" Then : WorkingStorage.StoreCharVal(357, Custom.Descrip()) : End If
            If Custom.CodeField() = "LA" Then : WorkingStorage.StoreCharVal(252, Custom.Descrip()) : End If
            If Custom.CodeField() = "LC" Then : WorkingStorage.StoreCharVal(236, Custom.Descrip()) : End If
            If Custom.CodeField() = "MC" Then : WorkingStorage.StoreCharVal(346, Custom.Descrip()) : End If
            If Custom.CodeField() = "ML" Then : WorkingStorage.StoreCharVal(255, Custom.Descrip()) : End If
            If Custom.CodeField() = "MN" Then : WorkingStorage.StoreCharVal(401, Custom.Descrip()) : End If
            If Custom.CodeField() = "MO" Then : WorkingStorage.StoreCharVal(269, Custom.Descrip()) : End If
            If Custom.CodeField() = "MR" Then : WorkingStorage.StoreCharVal(254, Custom.Descrip()) : End If
            If Custom.CodeField() = "MS" Then : WorkingStorage.StoreCharVal(228, Custom.Descrip()) : End If
            If Custom.CodeField() = "NF" Then : WorkingStorage.StoreCharVal(278, Custom.Descrip()) : End If
            If Custom.CodeField() = "NS" Then : WorkingStorage.StoreCharVal(296, Custom.Descrip()) : End If
            If Custom.CodeField() = "NT" Then : WorkingStorage.StoreCharVal(241, Custom.Descrip()) : End If
            If Custom.CodeField() = "OB" Then : WorkingStorage.StoreCharVal(233, Custom.Descrip()) : End If
            If Custom.CodeField() = "OM" Then : WorkingStorage.StoreCharVal(232, Custom.Descrip()) : End If
            If Custom.CodeField() = "OS" Then : WorkingStorage.StoreCharVal(229, Custom.Descrip()) : End If
            If Custom.CodeField() = "PE" Then : WorkingStorage.StoreCharVal(297, Custom.Descrip()) : End If
            If Custom.CodeField() = "PI" Then : WorkingStorage.StoreCharVal(353, Custom.Descrip()) : End If
            If Custom.CodeField() = "PL" Then : WorkingStorage.StoreCharVal(327, Custom.Descrip()) : End If
            If Custom.CodeField() = "PP" Then : WorkingStorage.StoreCharVal(347, Custom.Descrip()) : End If
            If Custom.CodeField() = "RU" Then : WorkingStorage.StoreCharVal(331, Custom.Descrip()) : End If
            If Custom.CodeField() = "RP" Then : WorkingStorage.StoreCharVal(332, Custom.Descrip()) : End If
            If Custom.CodeField() = "S1" Then : WorkingStorage.StoreCharVal(293, Custom.Descrip()) : End If
            If Custom.CodeField() = "S2" Then : WorkingStorage.StoreCharVal(294, Custom.Descrip()) : End If
            If Custom.CodeField() = "SC" Then : WorkingStorage.StoreCharVal(234, Custom.Descrip()) : End If
            If Custom.CodeField() = "SD" Then : WorkingStorage.StoreCharVal(237, Custom.Descrip()) : End If
            If Custom.CodeField() = "SM" Then : WorkingStorage.StoreCharVal(253, Custom.Descrip()) : End If
            If Custom.CodeField() = "SN" Then : WorkingStorage.StoreCharVal(400, Custom.Descrip()) : End If
            If Custom.CodeField() = "SP" Then : WorkingStorage.StoreCharVal(239, Custom.Descrip()) : End If
            If Custom.CodeField() = "ST" Then : WorkingStorage.StoreCharVal(230, Custom.Descrip()) : End If
            If Custom.CodeField() = "SS" Then : WorkingStorage.StoreCharVal(243, Custom.Descrip()) : End If
            If Custom.CodeField() = "TP" Then : WorkingStorage.StoreCharVal(337, Custom.Descrip()) : End If
            If Custom.CodeField() = "UI" Then : WorkingStorage.StoreCharVal(281, Custom.Descrip()) : End If
            If Custom.CodeField() = "US" Then : WorkingStorage.StoreCharVal(225, Custom.Descrip()) : End If
            If Custom.CodeField() = "UT" Then : WorkingStorage.StoreCharVal(280, Custom.Descrip()) : End If
            If Custom.CodeField() = "VB" Then : WorkingStorage.StoreCharVal(244, Custom.Descrip()) : End If
            If Custom.CodeField() = "VN" Then : WorkingStorage.StoreCharVal(245, Custom.Descrip()) : End If
            If Custom.CodeField() = "VX" Then : WorkingStorage.StoreCharVal(250, Custom.Descrip()) : End If
            If Custom.CodeField() = "V1" Then : WorkingStorage.StoreCharVal(246, Custom.Descrip()) : End If
            If Custom.CodeField() = "V2" Then : WorkingStorage.StoreCharVal(247, Custom.Descrip()) : End If
            If Custom.CodeField() = "V3" Then : WorkingStorage.StoreCharVal(248, Custom.Descrip()) : End If
            If Custom.CodeField() = "V4" Then : WorkingStorage.StoreCharVal(249, Custom.Descrip()) : End If
            If Custom.CodeField() = "V5" Then : WorkingStorage.StoreCharVal(273, Custom.Descrip()) : End If
            If Custom.CodeField() = "V6" Then : WorkingStorage.StoreCharVal(274, Custom.Descrip()) : End If
            If Custom.CodeField() = "V7" Then : WorkingStorage.StoreCharVal(275, Custom.Descrip()) : End If
            If Custom.CodeField() = "V8" Then : WorkingStorage.StoreCharVal(276, Custom.Descrip()) : End If
            If Custom.CodeField() = "V9" Then : WorkingStorage.StoreCharVal(277, Custom.Descrip()) : End If
            If Custom.CodeField() = "VD" Then : WorkingStorage.StoreCharVal(265, Custom.Descrip()) : End If
            If Custom.CodeField() = "XC" Then : WorkingStorage.StoreCharVal(242, Custom.Descrip()) : End If
            If Custom.CodeField() = "YM" Then : WorkingStorage.StoreCharVal(231, Custom.Descrip()) : End If
            If Custom.CodeField() = "WH" Then : WorkingStorage.StoreCharVal(330, Custom.Descrip()) : End If
            If Custom.CodeField() = "$$" Then : WorkingStorage.StoreCharVal(227, Custom.Descrip()) : End If
NextLine:
        Loop Until Custom.Code Is Nothing
        Sr.Close()
        ' This has to run after the loop so it sees the UI value from the file.
        starter.CurrentIpAddress = WorkingStorage.GetCharVal(281)
        ' If there is no AI value, it falls back to the UI value just read.
        If WorkingStorage.GetCharVal(292) = "" Then : WorkingStorage.StoreCharVal(292, starter.CurrentIpAddress) : End If
        ' A default is applied only when the slot is still empty. A code given with only spaces
        ' stores "", so it also gets the default.
        If WorkingStorage.GetCharVal(338) = "" Then : WorkingStorage.StoreCharVal(338, "30") : End If
        If WorkingStorage.GetCharVal(339) = "" Then : WorkingStorage.StoreCharVal(339, "50") : End If
        If WorkingStorage.GetCharVal(340) = "" Then : WorkingStorage.StoreCharVal(340, "60") : End If
        If WorkingStorage.GetCharVal(347) = "" Then : WorkingStorage.StoreCharVal(347, "NO") : End If
        If WorkingStorage.GetCharVal(353) = "" Then : WorkingStorage.StoreCharVal(353, "NO") : End If
        If WorkingStorage.GetCharVal(296) = "" Then : WorkingStorage.StoreCharVal(296, "NEW") : End If
        If WorkingStorage.GetCharVal(346) = "" Then : WorkingStorage.StoreCharVal(346, "dept01") : End If
        If WorkingStorage.GetCharVal(293) = "" Then : WorkingStorage.StoreCharVal(293, "203.0.113.10") : End If
        If WorkingStorage.GetCharVal(294) = "" Then : WorkingStorage.StoreCharVal(294, "203.0.113.11") : End If
        If WorkingStorage.GetCharVal(295) = "" Then : WorkingStorage.StoreCharVal(295, "203.0.113.12") : End If
        If WorkingStorage.GetCharVal(357) = "" Then : WorkingStorage.StoreCharVal(357, "1") : End If
    End Sub

End Module
