Module ListFiller
    ''' <summary>
    ''' Fills list kind 1, the playlist list of the current library, with playlist playlistIndex:
    ''' the library's entry in LibraryTable takes the playlist, the list shows from row listIndex
    ''' on (ListCache.TopIndex), and it is laid out again (ListCache.IsPending) and repainted.
    ''' </summary>
    Friend Sub FillList(ByVal kind As Integer, ByVal playlistIndex As Integer, ByVal listIndex As Integer)
        If kind <> 1 Then Exit Sub
        LibraryTable.Items(ShapeLibraryPaths.CurrentLibrary).PlaylistIndex = playlistIndex
        ListCache.TopIndex = listIndex
        ListCache.IsPending = True
        PlaylistView.Refresh()
    End Sub
End Module
