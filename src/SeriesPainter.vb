Module SeriesPainter
    ''' <summary>
    ''' Empties the region of chart series series, as LayerPainter.Reset does for a layer, so the
    ''' page's grid is drawn over no region left from an earlier page.
    ''' </summary>
    Friend Sub ClearSeries(ByVal series As Integer)
        If ClipRegionHelpers.SeriesRegions Is Nothing OrElse ClipRegionHelpers.SeriesRegions.Length <= series Then
            ReDim Preserve ClipRegionHelpers.SeriesRegions(series)
        End If
        If ClipRegionHelpers.SeriesRegions(series) IsNot Nothing Then ClipRegionHelpers.SeriesRegions(series).Dispose()
        ClipRegionHelpers.SeriesRegions(series) = New Region()
        ClipRegionHelpers.SeriesRegions(series).MakeEmpty()
    End Sub
End Module
