Module GlyphOffsets
    Friend Offsets As Integer()
End Module
