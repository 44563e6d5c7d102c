Module ClipBuilder
    ''' <summary>
    ''' The marker area added last (PageClipper.AddMarkerArea keeps it), so the next move can
    ''' repaint where the marker was.
    ''' </summary>
    Friend LastArea As Region

    ''' <summary>
    ''' Adds the marker's previous area to the region, so repainting it removes the old marker.
    ''' </summary>
    Friend Sub AddBaseArea(ByVal region As Region)
        If LastArea IsNot Nothing Then region.Union(LastArea)
    End Sub
End Module
