Module ViewRenderer
    ''' <summary>
    ''' Makes playlistIndex the current playlist; the caller then refills the lists from it.
    ''' </summary>
    Friend Sub SelectPlaylist(ByVal playlistIndex As Integer)
        frameTick.CurrentPlaylist = playlistIndex
    End Sub
End Module
