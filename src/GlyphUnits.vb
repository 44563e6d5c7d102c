Module GlyphUnits
    Friend Values As Integer()
End Module
