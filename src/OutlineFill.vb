Module OutlineFill
    ''' <summary>
    ''' The placed outline (ClipRegionHelpers.GlyphOutline, points from index 1) as a closed
    ''' figure. Even-odd filling leaves a glyph's inner contours open.
    ''' </summary>
    Friend FigurePath As Drawing2D.GraphicsPath

    Friend Sub Prepare()
        If FigurePath IsNot Nothing Then FigurePath.Dispose()
        FigurePath = New Drawing2D.GraphicsPath(Drawing2D.FillMode.Alternate)
        With ClipRegionHelpers.GlyphOutline
            Dim last As Integer = UBound(.XPoints)
            If last < 3 Then Exit Sub
            Dim points(last - 1) As PointF
            For i As Integer = 1 To last
                points(i - 1) = New PointF(.XPoints(i), .YPoints(i))
            Next
            FigurePath.AddPolygon(points)
        End With
    End Sub
End Module
