Module FrameStats
    Friend Frames As Integer
End Module
