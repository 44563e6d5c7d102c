Module TrackState
    Friend Bounds As Rectangle
    Friend IsLooping As Boolean
    Friend StartMark As Integer
End Module
