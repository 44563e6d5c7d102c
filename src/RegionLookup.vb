Module RegionLookup
    ''' <summary>
    ''' Source 1 is the six sections; any other source is the region list.
    ''' </summary>
    Friend Sub GetRegion(ByVal source As Integer, ByVal index As Integer, ByRef bounds As Rectangle)
        If source = 1 Then
            bounds = ClipRegionHelpers.SectionBounds(index)
        Else
            bounds = Rectangle.Round(ClipRegionHelpers.RegionPaths(index).GetBounds())
        End If
    End Sub
End Module
