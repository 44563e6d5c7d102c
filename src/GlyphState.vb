Module GlyphState
    Friend IsSymbol As Boolean
End Module
