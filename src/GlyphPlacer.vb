Module GlyphPlacer
    ''' <summary>
    ''' Places the loaded outline (ClipRegionHelpers.DefaultStyles, points 1 to n given as
    ''' fractions of the glyph box) in the glyph box at x, y of size width × height, writing the
    ''' points to ClipRegionHelpers.GlyphOutline.
    ''' </summary>
    Friend Sub PlaceGlyph(ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single)
        Dim source As ChartStyles.SeriesStyleArrays = ClipRegionHelpers.DefaultStyles
        Dim last As Integer = UBound(source.ScalesX)
        ReDim ClipRegionHelpers.GlyphOutline.XPoints(last)
        ReDim ClipRegionHelpers.GlyphOutline.YPoints(last)
        For i As Integer = 1 To last
            ClipRegionHelpers.GlyphOutline.XPoints(i) = x + source.ScalesX(i) * width
            ClipRegionHelpers.GlyphOutline.YPoints(i) = y + source.ScalesY(i) * height
        Next
    End Sub
End Module
