Module PageClipper
    ''' <summary>
    ''' Adds the marker area centred on the point to the region and keeps it as the last area.
    ''' </summary>
    Friend Sub AddMarkerArea(ByVal x As Integer, ByVal y As Integer, ByVal region As Region)
        Dim marker As Region = Nothing
        GeometryHelper.BuildMarkerRegion(x, y, marker)
        region.Union(marker)
        If ClipBuilder.LastArea IsNot Nothing Then ClipBuilder.LastArea.Dispose()
        ClipBuilder.LastArea = marker
    End Sub
End Module
