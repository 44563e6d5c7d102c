Module OutlineTransform
    ''' <summary>
    ''' Scales the placed glyph outline (ClipRegionHelpers.GlyphOutline, points from index 1) by the
    ''' canvas zoom, ZoomX across and ZoomY down.
    ''' </summary>
    Friend Sub Apply()
        With ClipRegionHelpers.GlyphOutline
            For i As Integer = 1 To UBound(.XPoints)
                .XPoints(i) = .XPoints(i) * ClipRegionHelpers.ZoomX
                .YPoints(i) = .YPoints(i) * ClipRegionHelpers.ZoomY
            Next
        End With
    End Sub
End Module
