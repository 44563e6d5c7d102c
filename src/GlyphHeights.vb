Module GlyphHeights
    Friend Outlines As ChartStyles.SeriesStyleArrays()
    Friend Values As Integer()
End Module
