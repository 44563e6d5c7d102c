Module GlyphLookup
    ''' <summary>
    ''' Finds a character's glyph in the loaded glyph cache.
    ''' </summary>
    Friend Sub FindGlyph(ByVal fontIndex As Integer, ByVal fontName As String, ByVal charCode As Integer, ByRef found As Boolean, ByRef glyphPosition As Integer)
        GlyphIndex.Find(PathSeparators.Codes, charCode, GlyphFonts.FontIndexes, fontIndex, GlyphFontNames.Names, fontName, found, glyphPosition)
    End Sub
End Module
