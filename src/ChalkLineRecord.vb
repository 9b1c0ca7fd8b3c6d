''' <summary>
''' Reads one fixed-width chalk record held in WholeLine, with each function cutting out a single
''' column range and trimming its spaces. The ranges run from plate (0–7) through street, direction,
''' meter, state, time, id, date and stem to number (39–44), giving a 45-character record. A line
''' shorter than a field's end makes Substring throw.
''' </summary>
Structure ChalkLineRecord

    Public WholeLine As String

    Public Function PlateField() As String

        PlateField = Trim(WholeLine.Substring(0, 8))

    End Function

    Public Function StreetField() As String

        StreetField = Trim(WholeLine.Substring(8, 3))

    End Function

    Public Function DirectionField() As String

        DirectionField = Trim(WholeLine.Substring(11, 1))

    End Function

    Public Function MeterField() As String

        MeterField = Trim(WholeLine.Substring(12, 8))

    End Function

    Public Function StateField() As String

        StateField = Trim(WholeLine.Substring(20, 2))

    End Function

    Public Function TimeField() As String

        TimeField = Trim(WholeLine.Substring(22, 4))

    End Function

    Public Function IdField() As String

        IdField = Trim(WholeLine.Substring(26, 5))

    End Function

    Public Function DateField() As String

        DateField = Trim(WholeLine.Substring(31, 6))

    End Function

    Public Function StemField() As String

        StemField = Trim(WholeLine.Substring(37, 2))

    End Function

    Public Function NumberField() As String

        NumberField = Trim(WholeLine.Substring(39, 6))

    End Function

End Structure
