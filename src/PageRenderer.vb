Module PageRenderer
    ''' <summary>
    ''' Draws object index of kind on layer inside the clip that ClipArea.SetBounds has left on
    ''' Graphics2, as a region repaint does.
    ''' </summary>
    Friend Sub DrawCell(ByVal kind As Integer, ByVal index As Integer, ByVal layer As Integer)
        Using clip As Region = ClipRegionHelpers.Graphics2.Clip
            ImageRenderer.DrawRegion(kind, index, layer, clip)
        End Using
    End Sub
End Module
