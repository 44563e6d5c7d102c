Module BackgroundPainter
    ''' <summary>
    ''' Fills a tile's inner box with the tile background colour (ImageTileSet.TileBackground).
    ''' </summary>
    Friend Sub FillBackground(ByVal styleIndex As Integer, ByVal bounds As Rectangle)
        Using brush As New SolidBrush(ImageTileSet.TileBackground)
            ClipRegionHelpers.Graphics2.FillRectangle(brush, bounds)
        End Using
    End Sub
End Module
