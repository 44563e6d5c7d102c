Module ItemRegions
    ''' <summary>
    ''' The hit area of each of the 40 numbered items TextLayout.FitTextToCells lays out.
    ''' </summary>
    Friend Regions(40) As Region

    ''' <summary>
    ''' Records the hit area of item position of list style index: its bounds and, when it was
    ''' split over two columns, its continuation's bounds.
    ''' </summary>
    Friend Sub StoreRegion(ByVal index As Integer, ByVal position As Integer)
        If Regions(position) IsNot Nothing Then Regions(position).Dispose()
        Regions(position) = New Region(ClipRegionHelpers.ItemBounds(position))
        If ClipRegionHelpers.ContinuationBounds(position).Width > 0 Then Regions(position).Union(ClipRegionHelpers.ContinuationBounds(position))
    End Sub
End Module
