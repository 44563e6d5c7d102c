Module GuideState
    Friend Visible As Boolean
End Module
