Module TrackOffsets
    Friend Offsets As Integer()
End Module
