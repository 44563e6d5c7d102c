Module SelectionHandler
    ''' <summary>
    ''' A click on an entry shows its details with the given comment; a click elsewhere clears the
    ''' panel unless keepOpen.
    ''' </summary>
    Friend Sub Apply(ByVal kind As Integer, ByVal x As Integer, ByVal y As Integer, ByVal entryIndex As Integer, ByVal comment As String, ByVal keepOpen As Boolean)
        If entryIndex = -1 Then
            If Not keepOpen Then FormRefs.DetailPanel.ClearEntry(kind, x, PageState.CurrentPage)
            Exit Sub
        End If
        FormRefs.DetailPanel.ShowEntry(TrackData.TrackIds(entryIndex), TrackData.TrackTitles(entryIndex), TrackData.TrackArtists(entryIndex), TrackData.TrackAlbums(entryIndex), comment, TrackData.TrackStyles(entryIndex), kind, x, PageState.CurrentPage)
    End Sub
End Module
