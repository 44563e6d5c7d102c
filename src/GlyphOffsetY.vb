Module GlyphOffsetY
    Friend Values As Single()
End Module
