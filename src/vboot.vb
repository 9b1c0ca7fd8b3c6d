''' <summary>
''' Returns the single digit at index 11 of the vboot.t record found for the saved state and plate,
''' or 0 when the search returns "NIF".
''' </summary>
Module vboot


  Public Function GetVBootList()
    Dim Result As String
    Dim VBootVal As Integer = 0
    Dim SearchString As String = ""
    SearchString = SearchString & WorkingStorage.GetCharVal(SaveStateVal)
    SearchString = SearchString & WorkingStorage.GetCharVal(SavePlateVal)
    ' Pads the key to at least 10 characters, so "CA" plus "ABC123" becomes "CAABC123" followed by
    ' two spaces; longer keys are not cut.
    SearchString = SearchString.PadRight(10, " ")
    Result = ""
    Result = SearchData.SearchVBootT(SearchString, SearchString.Length, "vboot.t")

    If Result <> "NIF" Then
      VBootVal = Val(Result.Substring(11, 1))
    End If
    Return VBootVal
  End Function

End Module
