Module GlyphCellHeights
    Friend Values As Integer()
End Module
