Module PlateInfo
    ''' <summary>
    ''' Looks the plate in slot 3 up in PINFO.A (plate 0-7, make 8-11, body 12-13, colour 14-15) and
    ''' stores the make, body and colour keys in slots 350, 351 and 352, so the make, body and
    ''' colour screens start on them. A plate not on file clears the three slots.
    ''' </summary>
    Sub GetPlateInfo()
        Dim PlateRecord As String = SearchData.SearchPInfo(GetCharVal(SavePlateVal).PadRight(8), 8, "PINFO.A")
        If PlateRecord = "NIF" Then
            StoreCharVal(AutoMakeVal, "")
            StoreCharVal(AutoBodyVal, "")
            StoreCharVal(AutoColorVal, "")
        Else
            StoreCharVal(AutoMakeVal, PlateRecord.Substring(8, 4).Trim)
            StoreCharVal(AutoBodyVal, PlateRecord.Substring(12, 2).Trim)
            StoreCharVal(AutoColorVal, PlateRecord.Substring(14, 2).Trim)
        End If
    End Sub
End Module
