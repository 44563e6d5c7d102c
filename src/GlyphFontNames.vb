Module GlyphFontNames
    Friend Names As String()
End Module
