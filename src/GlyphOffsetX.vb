Module GlyphOffsetX
    Friend Values As Single()
End Module
