Module LabelCache
    ''' <summary>
    ''' Rebuilds ClipRegionHelpers.LabelRegion, the area the labels cover: one marker-sized box
    ''' (LabelMarkerWidth by LabelMarkerHeight) at each label's LabelX, LabelY, labels 1 to
    ''' LabelCount.
    ''' </summary>
    Friend Sub Rebuild()
        If ClipRegionHelpers.LabelRegion IsNot Nothing Then ClipRegionHelpers.LabelRegion.Dispose()
        ClipRegionHelpers.LabelRegion = New Region()
        ClipRegionHelpers.LabelRegion.MakeEmpty()
        For i As Integer = 1 To ClipRegionHelpers.LabelCount
            ClipRegionHelpers.LabelRegion.Union(New Rectangle(ClipRegionHelpers.LabelX(i), ClipRegionHelpers.LabelY(i), ClipRegionHelpers.LabelMarkerWidth, ClipRegionHelpers.LabelMarkerHeight))
        Next
    End Sub
End Module
