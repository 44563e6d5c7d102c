Partial Module FontSettings
    ''' <summary>
    ''' The font of list item itemIndex as the glyph layout uses it: its font, its height scaled
    ''' for the display (at least 2, as PreviewRenderer.GetMaxCharacterHeight), the program's
    ''' letter spacing after a glyph (also before a space) and a space as wide as one character
    ''' width of the font at that size.
    ''' </summary>
    Friend Sub GetFontMetrics(ByVal itemIndex As Integer, ByRef fontIndex As Integer, ByRef fontName As String, ByRef fontSize As Single, ByRef letterSpacing As Single, ByRef gapBeforeSpace As Single, ByRef spaceWidth As Single)
        fontIndex = ListCache.Items(itemIndex).FontIndex
        fontName = ListCache.Items(itemIndex).FontName
        PreviewRenderer.GetScaledFontSize(itemIndex, ListCache.Items(itemIndex).Height, fontSize, 2.0F)
        letterSpacing = Spacing
        gapBeforeSpace = Spacing
        spaceWidth = FontCatalog.Fonts(fontIndex).CharWidth * fontSize
    End Sub
End Module
