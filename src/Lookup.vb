Module Lookup
    ''' <summary>
    ''' The glyph lookup cache starts empty; the record loader adds glyphs as it finds them.
    ''' </summary>
    Friend Sub Initialize()
        TimingState.GlyphCount = 0
        ThreadHelper.EnsureCapacity(0)
    End Sub
End Module
