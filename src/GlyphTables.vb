Module GlyphTables
    Friend Widths As Integer()
End Module
