Module ImageTrack
    Friend IsLoaded As Boolean
End Module
