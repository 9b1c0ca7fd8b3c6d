Partial Module BarCodes

#Region "Barcode Code 39 basic set of characters"
    ' Each glyph that DefineOnlyUsedChars sends after DC2 P first last 24 24 is 24 dots wide and
    ' 24 high: 24 columns from left to right, each column three bytes from the top dot down, so
    ' 72 bytes a glyph. A Code 39 character is nine elements, bar and space in turn from a bar,
    ' three of them wide ("w") and six narrow ("n"). A narrow element is one dot, a wide one
    ' three, and the nine blank columns after the last bar part it from the next character. Every
    ' column is all bar (three bytes 255) or all space (three bytes 0), so the bars fill the
    ' glyph's height.
    '
    ' The module's field initializer fills the glyph strings, so they are set before
    ' DefineOnlyUsedChars first reads one.
    Dim Code39GlyphsDefined As Boolean = DefineCode39Glyphs()

    Function DefineCode39Glyphs() As Boolean
        HorizontalCode39Asterisk = Code39Glyph("nwnnwnwnn")
        HorizontalCode39Space = Code39Glyph("nwwnnnwnn")
        HorizontalCode39One = Code39Glyph("wnnwnnnnw")
        HorizontalCode39Two = Code39Glyph("nnwwnnnnw")
        HorizontalCode39Three = Code39Glyph("wnwwnnnnn")
        HorizontalCode39Four = Code39Glyph("nnnwwnnnw")
        HorizontalCode39Five = Code39Glyph("wnnwwnnnn")
        HorizontalCode39Six = Code39Glyph("nnwwwnnnn")
        HorizontalCode39Seven = Code39Glyph("nnnwnnwnw")
        HorizontalCode39Eight = Code39Glyph("wnnwnnwnn")
        HorizontalCode39Nine = Code39Glyph("nnwwnnwnn")
        HorizontalCode39Zero = Code39Glyph("nnnwwnwnn")
        HorizontalCode39A = Code39Glyph("wnnnnwnnw")
        HorizontalCode39B = Code39Glyph("nnwnnwnnw")
        HorizontalCode39C = Code39Glyph("wnwnnwnnn")
        HorizontalCode39D = Code39Glyph("nnnnwwnnw")
        HorizontalCode39E = Code39Glyph("wnnnwwnnn")
        HorizontalCode39F = Code39Glyph("nnwnwwnnn")
        HorizontalCode39G = Code39Glyph("nnnnnwwnw")
        HorizontalCode39H = Code39Glyph("wnnnnwwnn")
        HorizontalCode39I = Code39Glyph("nnwnnwwnn")
        HorizontalCode39J = Code39Glyph("nnnnwwwnn")
        HorizontalCode39K = Code39Glyph("wnnnnnnww")
        HorizontalCode39L = Code39Glyph("nnwnnnnww")
        HorizontalCode39M = Code39Glyph("wnwnnnnwn")
        HorizontalCode39N = Code39Glyph("nnnnwnnww")
        HorizontalCode39O = Code39Glyph("wnnnwnnwn")
        HorizontalCode39P = Code39Glyph("nnwnwnnwn")
        HorizontalCode39Q = Code39Glyph("nnnnnnwww")
        HorizontalCode39R = Code39Glyph("wnnnnnwwn")
        HorizontalCode39S = Code39Glyph("nnwnnnwwn")
        HorizontalCode39T = Code39Glyph("nnnnwnwwn")
        HorizontalCode39U = Code39Glyph("wwnnnnnnw")
        HorizontalCode39V = Code39Glyph("nwwnnnnnw")
        HorizontalCode39W = Code39Glyph("wwwnnnnnn")
        HorizontalCode39X = Code39Glyph("nwnnwnnnw")
        HorizontalCode39Y = Code39Glyph("wwnnwnnnn")
        HorizontalCode39Z = Code39Glyph("nwwnwnnnn")
        HorizontalCode39Dash = Code39Glyph("nwnnnnwnw")
        HorizontalCode39Period = Code39Glyph("wwnnnnwnn")
        HorizontalCode39Dollar = Code39Glyph("nwnwnwnnn")
        HorizontalCode39Slash = Code39Glyph("nwnwnnnwn")
        HorizontalCode39Plus = Code39Glyph("nwnnnwnwn")
        HorizontalCode39Percent = Code39Glyph("nnnwnwnwn")
        Return True
    End Function

    Function Code39Glyph(ByVal Elements As String) As String
        Dim Glyph As String = ""
        Dim Column As String
        Dim I As Integer = 0
        For I = 0 To 8
            ' Even elements (0, 2, 4, 6, 8) are bars.
            If I Mod 2 = 0 Then
                Column = Chr(255) + Chr(255) + Chr(255)
            Else
                Column = Chr(0) + Chr(0) + Chr(0)
            End If
            If Elements.Substring(I, 1) = "w" Then
                Column = Column + Column + Column
            End If
            Glyph = Glyph + Column
        Next I
        Return Glyph.PadRight(72, Chr(0))
    End Function

#End Region

End Module
