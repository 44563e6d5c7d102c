Module GlyphBaselines
    Friend Values As Single()
End Module
