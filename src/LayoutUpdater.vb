Module LayoutUpdater
    ''' <summary>
    ''' The tiles are laid over the viewer's canvas: its client area becomes the tile area, and
    ''' the tiles are drawn again.
    ''' </summary>
    Friend Sub UpdateTiles()
        ClipRegionHelpers.TileArea = ScreenHelper.ViewerForm.CanvasPanel.ClientRectangle
        DrawTileImage.NeedsRedraw = True
    End Sub
End Module
