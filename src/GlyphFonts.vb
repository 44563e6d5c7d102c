Module GlyphFonts
    Friend FontIndexes As Integer()
End Module
