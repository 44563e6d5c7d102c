Module ScaleTracker
    Friend Amount As Single
End Module
