Partial Module ViewRenderer
    ''' <summary>
    ''' Makes playlistIndex the current playlist; the caller then refills the lists from it.
    ''' </summary>
    Friend Sub SelectPlaylist(ByVal playlistIndex As Integer)
        frameTick.CurrentPlaylist = playlistIndex
    End Sub

    ''' <summary>
    ''' The tile view takes tiles of size by size and is drawn again (TileView.Freeze held it).
    ''' </summary>
    Friend Sub ApplySize(ByVal size As Integer)
        ClipRegionHelpers.TileBounds.Size = New Size(size, size)
        DrawTileImage.IsSuspended = False
        DrawTileImage.NeedsRedraw = True
    End Sub
End Module
