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

    ''' <summary>
    ''' A line command holds its flags as "1"/"0" characters from character position on: text,
    ''' value, locked. A missing character leaves its flag False.
    ''' </summary>
    Friend Sub ParseFlags(ByVal position As Integer, ByVal command As String, ByRef hasText As Boolean, ByRef hasValue As Boolean, ByRef isLocked As Boolean)
        hasText = Mid(command, position, 1) = "1"
        hasValue = Mid(command, position + 1, 1) = "1"
        isLocked = Mid(command, position + 2, 1) = "1"
    End Sub
End Module
