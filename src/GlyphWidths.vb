Module GlyphWidths
    Friend Values As Integer()
End Module
