''' <summary>
''' Slices fields from one fixed-width line: a 4-character unit number at the start, and trimmed
''' 8-character starting, next and ending cite numbers at offsets 105, 113 and 121. Lines shorter
''' than 129 characters make Substring throw.
''' </summary>
Friend Structure sDordaliaJ
    Dim WholeLine As String

    Function UnitNumber() As String

        UnitNumber = WholeLine.Substring(0, 4)

    End Function

    Function StartingCiteNum() As String

        StartingCiteNum = Trim(WholeLine.Substring(105, 8))

    End Function

    Function NextCiteNum() As String

        NextCiteNum = Trim(WholeLine.Substring(113, 8))

    End Function

    Function EndingCiteNum() As String

        EndingCiteNum = Trim(WholeLine.Substring(121, 8))

    End Function

End Structure
