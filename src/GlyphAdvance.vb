Module GlyphAdvance
    Friend Styles As ChartStyles.SeriesStyleArrays()
    Friend Values As Single()
End Module
