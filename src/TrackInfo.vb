Module TrackInfo
    Friend Number As Integer
End Module
