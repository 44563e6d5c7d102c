Module RegionBuilder
    ''' <summary>
    ''' Adds the rectangle's area to region.
    ''' </summary>
    Friend Sub AddRectangle(ByVal region As Region, ByVal bounds As Rectangle)
        region.Union(bounds)
    End Sub
End Module
